' Models a cheque instruction as public fields for XmlSerializer in the pain.001.001.03 namespace,
' with XmlIgnore properties over them for use from code. Reference-typed children and the memo
' collection are created empty on first read, and strings stay Nothing until assigned. ChqTp,
' InstrPrty and ChqMtrtyDt are value types, so each is paired with a Boolean Specified field that
' decides whether XmlSerializer writes it. The property setters raise that flag, so assigning
' through a property makes the element appear; writing the Obj_ field directly does not.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace SCTv4_Simple

    <Serializable(), _
     XmlTypeAttribute(TypeName:="Cheque6", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
    Public Class Cheque6

        Inherits Object

        ''' <summary>
        ''' An enum field can never be Nothing, so without Obj_ChqTpSpecified the serializer would
        ''' always write ChqTp. XmlSerializer follows the XxxSpecified naming pattern: it skips the
        ''' element while the flag is False and sets the flag to True when it reads a document that
        ''' contains ChqTp.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="ChqTp", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_ChqTp As ChequeType2Code
        ''' <summary>
        ''' Only the ChqTp setter raises this flag. To drop the element again, this field itself
        ''' must be set back to False.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlIgnoreAttribute()> _
        Public Obj_ChqTpSpecified As Boolean
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="ChqNb", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_ChqNb As String
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="ChqFr", Type:=GetType(NameAndAddress10), IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_ChqFr As NameAndAddress10
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="DlvryMtd", Type:=GetType(ChequeDeliveryMethod1Choice), IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_DlvryMtd As ChequeDeliveryMethod1Choice
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="DlvrTo", Type:=GetType(NameAndAddress10), IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_DlvrTo As NameAndAddress10
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="InstrPrty", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_InstrPrty As Priority2Code
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlIgnoreAttribute()> _
        Public Obj_InstrPrtySpecified As Boolean
        ''' <summary>
        ''' DataType date makes XmlSerializer write only the calendar date, so the time of day held
        ''' in this field is not written.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="ChqMtrtyDt", DataType:="date", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_ChqMtrtyDt As Date
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlIgnoreAttribute()> _
        Public Obj_ChqMtrtyDtSpecified As Boolean
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="FrmsCd", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_FrmsCd As String
        ''' <summary>
        ''' The list is flattened: each String item is written as its own MemoFld element with no
        ''' wrapping element. An empty collection writes no MemoFld at all.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="MemoFld", Type:=GetType(String), IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_MemoFldCollection As MemoFldCollection
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="RgnlClrZone", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_RgnlClrZone As String
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="PrtLctn", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_PrtLctn As String


        <XmlIgnoreAttribute()> _
        Public Property ChqTp() As ChequeType2Code
            Get
                Return Obj_ChqTp
            End Get
            Set(ByVal Value As ChequeType2Code)
                Obj_ChqTp = Value
                ' Marks the code for output. Assigning the enum's default value still counts as
                ' specified.
                Obj_ChqTpSpecified = True
            End Set
        End Property
        

        <XmlIgnoreAttribute()> _
        Public Property ChqNb() As String
            Get
                Return Obj_ChqNb
            End Get
            Set(ByVal Value As String)
                Obj_ChqNb = Value
            End Set
        End Property
        

        <XmlIgnoreAttribute()> _
        Public Property ChqFr() As NameAndAddress10
            Get
                ' Creates an empty NameAndAddress10 on first read so code can fill its members
                ' directly. Once created, ChqFr is serialized even if it is left empty.
                If Obj_ChqFr Is Nothing Then
                    Obj_ChqFr = New NameAndAddress10
                End If
                Return Obj_ChqFr
            End Get
            Set(ByVal Value As NameAndAddress10)
                Obj_ChqFr = Value
            End Set
        End Property
        

        <XmlIgnoreAttribute()> _
        Public Property DlvryMtd() As ChequeDeliveryMethod1Choice
            Get
                ' Same lazy creation as ChqFr: reading DlvryMtd alone is enough for an empty
                ' DlvryMtd element to be written.
                If Obj_DlvryMtd Is Nothing Then
                    Obj_DlvryMtd = New ChequeDeliveryMethod1Choice
                End If
                Return Obj_DlvryMtd
            End Get
            Set(ByVal Value As ChequeDeliveryMethod1Choice)
                Obj_DlvryMtd = Value
            End Set
        End Property
        

        <XmlIgnoreAttribute()> _
        Public Property DlvrTo() As NameAndAddress10
            Get
                If Obj_DlvrTo Is Nothing Then
                    Obj_DlvrTo = New NameAndAddress10
                End If
                Return Obj_DlvrTo
            End Get
            Set(ByVal Value As NameAndAddress10)
                Obj_DlvrTo = Value
            End Set
        End Property
        

        <XmlIgnoreAttribute()> _
        Public Property InstrPrty() As Priority2Code
            Get
                Return Obj_InstrPrty
            End Get
            Set(ByVal Value As Priority2Code)
                Obj_InstrPrty = Value
                Obj_InstrPrtySpecified = True
            End Set
        End Property


        <XmlIgnoreAttribute()> _
        Public Property ChqMtrtyDt() As Date
            Get
                Return Obj_ChqMtrtyDt
            End Get
            Set(ByVal Value As Date)
                Obj_ChqMtrtyDt = Value
                ' The flag is what makes the date appear in the XML. The default date set by the
                ' constructor is not written until one of the two date setters runs.
                Obj_ChqMtrtyDtSpecified = True
            End Set
        End Property
        
        ''' <summary>
        ''' Gives a UTC view of the same stored value. The getter applies ToUniversalTime to the
        ''' stored date, and the setter stores Value.ToLocalTime, which treats a Value of
        ''' Unspecified kind as UTC. For example, in a UTC+2 zone, assigning 23:00 UTC stores 01:00
        ''' local time on the next day. The date written to the XML is then one day later than the
        ''' UTC date that was passed in.
        ''' </summary>
        <XmlIgnoreAttribute()> _
         Public Property ChqMtrtyDtUtc() As Date
            Get
                Return Obj_ChqMtrtyDt.ToUniversalTime
            End Get
            Set(ByVal Value As Date)
                Obj_ChqMtrtyDt = Value.ToLocalTime
                Obj_ChqMtrtyDtSpecified = True
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property FrmsCd() As String
            Get
                Return Obj_FrmsCd
            End Get
            Set(ByVal Value As String)
                Obj_FrmsCd = Value
            End Set
        End Property
        

        <XmlIgnoreAttribute()> _
        Public Property MemoFldCollection() As MemoFldCollection
            Get
                ' Created on first read so items can be added through cheque.MemoFldCollection.Add
                ' without a Nothing check.
                If Obj_MemoFldCollection Is Nothing Then
                    Obj_MemoFldCollection = New MemoFldCollection
                End If
                Return Obj_MemoFldCollection
            End Get
            Set(ByVal Value As MemoFldCollection)
                Obj_MemoFldCollection = Value
            End Set
        End Property
        

        <XmlIgnoreAttribute()> _
        Public Property RgnlClrZone() As String
            Get
                Return Obj_RgnlClrZone
            End Get
            Set(ByVal Value As String)
                Obj_RgnlClrZone = Value
            End Set
        End Property
        

        <XmlIgnoreAttribute()> _
        Public Property PrtLctn() As String
            Get
                Return Obj_PrtLctn
            End Get
            Set(ByVal Value As String)
                Obj_PrtLctn = Value
            End Set
        End Property


        Public Sub New()
            ' Gives the maturity date a default of the current local time. Obj_ChqMtrtyDtSpecified
            ' stays False, so ChqMtrtyDt is left out of the XML until ChqMtrtyDt or ChqMtrtyDtUtc
            ' is assigned.
            Obj_ChqMtrtyDt = DateTime.Now
        End Sub

    End Class

End Namespace
