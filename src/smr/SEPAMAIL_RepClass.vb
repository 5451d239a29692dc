' Defines the XML-serializable classes for SEPAmail documents in the shared SEPAmail namespace: a
' report and its complements, payment conditions, modified payments, customer references, and a
' root Fichier envelope that holds a list of missives. Each class keeps its data in public
' double-underscore fields that carry the XmlSerializer attributes. Same-named properties marked
' XmlIgnore wrap those fields, so the XML maps to the fields while calling code works through the
' properties. Several getters create their child object on first read. Setters of optional value
' fields also raise a matching Specified flag, and that flag decides whether the element is
' written. SEPAMAIL_Fichier sits at the top of the graph: one constructor loads a saved file
' through SEPAMAIL_RUBIS, and Serialize chooses namespace prefixes and a default MsgNmId from the
' first missive's body before it writes the whole graph as UTF-8.
Option Explicit On
Option Strict On

Imports System.Xml.Serialization

Namespace smr
    ''' <summary>
    ''' Pairs a pain.014 status report with its SEPAmail complements under the XML type name
    ''' RepCompl. Both children are written as qualified elements in the SEPAmail namespace rather
    ''' than in the ISO namespace of the report's own content.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="RepCompl", Namespace:="http://xsd.sepamail.eu/1606/")> _
    Public Class RepCompl
        ''' <summary>
        ''' The report is serialized from this field, not from the Report property. The serializer
        ''' leaves the element out while the field is Nothing, so an untouched instance writes no
        ''' Report element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(SoldeLia.pain014.CreditorPaymentActivationRequestStatusReportV01), ElementName:="Report", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Report As SoldeLia.pain014.CreditorPaymentActivationRequestStatusReportV01
        ''' <summary>
        ''' The element is named Complements but holds a ReportComplements, not the Complements
        ''' class declared further down, so the two shapes must not be swapped.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(ReportComplements), ElementName:="Complements", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Complements As ReportComplements

        ''' <summary>
        ''' Reading this property fills a Nothing field with a new empty report. Any code that only
        ''' inspects Report therefore makes a Report element appear in the next serialization.
        ''' </summary>
        <XmlIgnore()> Public Property Report() As SoldeLia.pain014.CreditorPaymentActivationRequestStatusReportV01
            Get
                If __Report Is Nothing Then
                    __Report = New SoldeLia.pain014.CreditorPaymentActivationRequestStatusReportV01
                End If
                Return __Report

            End Get
            Set(ByVal Value As SoldeLia.pain014.CreditorPaymentActivationRequestStatusReportV01)
                __Report = Value
            End Set
        End Property

        ''' <summary>
        ''' This works like Report: the first read creates an empty ReportComplements, which is then
        ''' written as an empty Complements element.
        ''' </summary>
        <XmlIgnore()> Public Property Complements() As ReportComplements
            Get
                If __Complements Is Nothing Then
                    __Complements = New ReportComplements
                End If
                Return __Complements

            End Get
            Set(ByVal Value As ReportComplements)
                __Complements = Value
            End Set
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The body is empty, so calling this leaves both children exactly as they are, including
        ''' fields that are still Nothing.
        ''' </summary>
        Public Sub MakeSchemaCompliant()

        End Sub
    End Class

    ''' <summary>
    ''' Holds the optional terms attached to a message: title, payment conditions, other payment
    ''' method, transfer nature, immediate-payment text, customer references and relation type. Only
    ''' PmtCond and CustRefCollection are created on demand. The other reference fields stay Nothing
    ''' until they are assigned.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Complements", Namespace:="http://xsd.sepamail.eu/1606/")> _
    Public Class Complements
        ''' <summary>
        ''' A Nothing title produces no Title element, because IsNullable is False.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Title", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> Public __Title As String
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PmtCond), ElementName:="PmtCond", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> Public __PmtCond As PmtCond
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PaymentMethod), ElementName:="OtherPmtMtd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> Public __OtherPmtMtd As PaymentMethod
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(TransferNature), ElementName:="TrfNature", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> Public __TrfNature As TransferNature
        ''' <summary>
        ''' This ImmPmt is free text, unlike the Boolean ImmPmt of ReportComplements. Values go out
        ''' as written, with no boolean formatting applied.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="ImmPmt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> Public __ImmPmt As String
        ''' <summary>
        ''' The attribute is on the collection field itself, so every CustRef item is written as a
        ''' sibling CustRef element directly under Complements, with no wrapping element around the
        ''' list.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(CustRef), ElementName:="CustRef", IsNullable:=True, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> Public __CustRefCollection As CustRefCollection
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(RelationType), ElementName:="RltnType", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> Public __RltnType As RelationType

        <XmlIgnore()> Public Property Title() As String
            Get
                Return __Title

            End Get
            Set(ByVal Value As String)
                __Title = Value
            End Set
        End Property

        ''' <summary>
        ''' The first read creates a PmtCond whose two flags are False. Those two False values are
        ''' then serialized, because PmtCond has no Specified flags to suppress them.
        ''' </summary>
        <XmlIgnore()> Public Property PmtCond() As PmtCond
            Get
                If __PmtCond Is Nothing Then
                    __PmtCond = New PmtCond()
                End If
                Return __PmtCond

            End Get
            Set(ByVal Value As PmtCond)
                __PmtCond = Value
            End Set
        End Property

        <XmlIgnore()> Public Property OtherPmtMtd() As PaymentMethod
            Get
                Return __OtherPmtMtd

            End Get
            Set(ByVal Value As PaymentMethod)
                __OtherPmtMtd = Value
            End Set
        End Property

        <XmlIgnore()> Public Property TrfNature() As TransferNature
            Get
                Return __TrfNature

            End Get
            Set(ByVal Value As TransferNature)
                __TrfNature = Value
            End Set
        End Property

        <XmlIgnore()> Public Property ImmPmt() As String
            Get
                Return __ImmPmt

            End Get
            Set(ByVal Value As String)
                __ImmPmt = Value
            End Set
        End Property

        ''' <summary>
        ''' The getter creates an empty collection on first read, so callers can add items without a
        ''' null check. An empty collection writes no CustRef elements.
        ''' </summary>
        <XmlIgnore()> Public Property CustRefCollection() As CustRefCollection
            Get
                If __CustRefCollection Is Nothing Then
                    __CustRefCollection = New CustRefCollection()
                End If
                Return __CustRefCollection

            End Get
            Set(ByVal Value As CustRefCollection)
                __CustRefCollection = Value
            End Set
        End Property

        <XmlIgnore()> Public Property RltnType() As RelationType
            Get
                Return __RltnType

            End Get
            Set(ByVal Value As RelationType)
                __RltnType = Value
            End Set
        End Property

        Public Sub New()
        End Sub

        Public Sub MakeSchemaCompliant()
        End Sub
    End Class

    ''' <summary>
    ''' The report-side complements. Value-typed optional elements here follow the XmlSerializer
    ''' convention in which a companion field named after the member plus Specified controls output.
    ''' Each element is written only when its flag is True. When XML is read, the serializer sets
    ''' the flag for each element it finds.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ReportComplements", Namespace:="http://xsd.sepamail.eu/1606/"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ReportComplements
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PaymentMethodAndId), ElementName:="OtherPmtMtd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __OtherPmtMtd As PaymentMethodAndId
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="PmtGuarantee", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtGuarantee As GuaranteeType
        ''' <summary>
        ''' This flag is True after the PmtGuarantee setter runs or after a read that found the
        ''' element. Assigning __PmtGuarantee directly leaves the flag as it was, so the value is
        ''' silently dropped from output.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtGuaranteeSpecified As Boolean
        ''' <summary>
        ''' This is written as an XML boolean, but only when __ImmPmtSpecified is True. A False
        ''' value set through the property still appears as a false element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="ImmPmt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ImmPmt As Boolean
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ImmPmtSpecified As Boolean
        ''' <summary>
        ''' The rebate is written only when __ImmPmtRebateSpecified is True. Setting it to 0 through
        ''' the property still writes a 0 element, because the flag, not the value, controls output.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="ImmPmtRebate", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ImmPmtRebate As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ImmPmtRebateSpecified As Boolean
        ''' <summary>
        ''' Each ModifiedPayment in the collection becomes its own PmtModif element directly under
        ''' ReportComplements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(ModifiedPayment), ElementName:="PmtModif", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtModifCollection As ModifiedPaymentCollection
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="TrfNature", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __TrfNature As TransferNature
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __TrfNatureSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(CustRef), ElementName:="CustRef", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CustRefCollection As CustRefCollection
        ''' <summary>
        ''' The date is serialized as an xs:dateTime. It is not written at all while
        ''' __DecisionDateSpecified is False, whatever the field holds.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="DecisionDate", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __DecisionDate As Date
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __DecisionDateSpecified As Boolean

        ''' <summary>
        ''' Reading OtherPmtMtd creates an empty PaymentMethodAndId if none exists. From then on an
        ''' OtherPmtMtd element is written, even if none of its members were set.
        ''' </summary>
        <XmlIgnore()> Public Property OtherPmtMtd() As PaymentMethodAndId
            Get
                If __OtherPmtMtd Is Nothing Then
                    __OtherPmtMtd = New PaymentMethodAndId
                End If
                Return __OtherPmtMtd

            End Get

            Set(ByVal Value As PaymentMethodAndId)
                __OtherPmtMtd = Value
            End Set
        End Property


        ''' <summary>
        ''' The setter raises the Specified flag, but no property lowers it. To drop the element
        ''' again, set __PmtGuaranteeSpecified to False directly.
        ''' </summary>
        <XmlIgnore()> Public Property PmtGuarantee() As GuaranteeType
            Get
                Return __PmtGuarantee

            End Get

            Set(ByVal Value As GuaranteeType)
                __PmtGuarantee = Value
                ' The flag is raised on every assignment, even when the value equals the default,
                ' so any use of the setter makes the element appear.
                __PmtGuaranteeSpecified = True
            End Set
        End Property


        ''' <summary>
        ''' Same pattern as PmtGuarantee: setting False through this property still writes ImmPmt
        ''' because __ImmPmtSpecified becomes True.
        ''' </summary>
        <XmlIgnore()> Public Property ImmPmt() As Boolean
            Get
                Return __ImmPmt

            End Get

            Set(ByVal Value As Boolean)
                __ImmPmt = Value
                __ImmPmtSpecified = True
            End Set
        End Property


        ''' <summary>
        ''' For example, setting ImmPmtRebate = 2.5 stores 2.5 and sets __ImmPmtRebateSpecified, so
        ''' the output contains an ImmPmtRebate element with 2.5.
        ''' </summary>
        <XmlIgnore()> Public Property ImmPmtRebate() As Decimal
            Get
                Return __ImmPmtRebate

            End Get

            Set(ByVal Value As Decimal)
                __ImmPmtRebate = Value
                __ImmPmtRebateSpecified = True
            End Set
        End Property


        ''' <summary>
        ''' The collection is created on first read and kept, so items added through the returned
        ''' reference are serialized.
        ''' </summary>
        <XmlIgnore()> Public Property PmtModifCollection() As ModifiedPaymentCollection
            Get
                If __PmtModifCollection Is Nothing Then
                    __PmtModifCollection = New ModifiedPaymentCollection
                End If
                Return __PmtModifCollection

            End Get

            Set(ByVal Value As ModifiedPaymentCollection)
                __PmtModifCollection = Value
            End Set
        End Property


        ''' <summary>
        ''' Like the other flagged setters, this always marks TrfNature for output. The getter
        ''' returns the stored value whether or not it is marked.
        ''' </summary>
        <XmlIgnore()> Public Property TrfNature() As TransferNature
            Get
                Return __TrfNature

            End Get

            Set(ByVal Value As TransferNature)
                __TrfNature = Value
                __TrfNatureSpecified = True
            End Set
        End Property


        <XmlIgnore()> Public Property CustRefCollection() As CustRefCollection
            Get
                If __CustRefCollection Is Nothing Then
                    __CustRefCollection = New CustRefCollection
                End If
                Return __CustRefCollection

            End Get

            Set(ByVal Value As CustRefCollection)
                __CustRefCollection = Value
            End Set
        End Property


        ''' <summary>
        ''' The getter returns the stored date even when it will not be serialized. A freshly built
        ''' instance therefore reports its construction time here, with no DecisionDate element in
        ''' the XML.
        ''' </summary>
        <XmlIgnore()> Public Property DecisionDate() As Date
            Get
                Return __DecisionDate

            End Get

            Set(ByVal Value As Date)
                __DecisionDate = Value
                __DecisionDateSpecified = True
            End Set
        End Property


        ''' <summary>
        ''' The constructor stores the current local time in __DecisionDate but leaves
        ''' __DecisionDateSpecified False. The date is therefore not written until DecisionDate is
        ''' assigned through the property or read from XML.
        ''' </summary>
        Public Sub New()
            ' initialize each object with default value.
            __DecisionDate = System.DateTime.Now
        End Sub

        Public Sub MakeSchemaCompliant()

        End Sub
    End Class

    ''' <summary>
    ''' A payment method with its identifier. The method is written only when flagged through its
    ''' setter, and the identifier only when it is not Nothing.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="PaymentMethodAndId", Namespace:="http://xsd.sepamail.eu/1606/"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class PaymentMethodAndId
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="PmtMtd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtMtd As PaymentMethod
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtMtdSpecified As Boolean
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="PmtMtdId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtMtdId As String

        ''' <summary>
        ''' Setting PmtMtd raises __PmtMtdSpecified. Without that flag, a PmtMtd value assigned
        ''' straight to the field is not written.
        ''' </summary>
        <XmlIgnore()> Public Property PmtMtd() As PaymentMethod
            Get
                Return __PmtMtd

            End Get
            Set(ByVal Value As PaymentMethod)
                __PmtMtd = Value
                __PmtMtdSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' A plain string wrapper: a Nothing identifier writes no PmtMtdId element, and there is no
        ''' Specified flag because a reference can already be Nothing.
        ''' </summary>
        <XmlIgnore()> Public Property PmtMtdId() As String
            Get
                Return __PmtMtdId

            End Get
            Set(ByVal Value As String)
                __PmtMtdId = Value
            End Set
        End Property

        Public Sub New()
        End Sub

        Public Sub MakeSchemaCompliant()

        End Sub
    End Class

    ''' <summary>
    ''' A single modified payment: its identifier and a currency amount from the pain.014 types,
    ''' written in order as PmtId then Amt.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ModifiedPayment", Namespace:="http://xsd.sepamail.eu/1606/"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ModifiedPayment
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="PmtId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtId As String
        ''' <summary>
        ''' The amount is a pain.014 type but is placed as a qualified element in the SEPAmail
        ''' namespace, as the attribute states.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(SoldeLia.pain014.ActiveOrHistoricCurrencyAndAmount), ElementName:="Amt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Amt As SoldeLia.pain014.ActiveOrHistoricCurrencyAndAmount

        <XmlIgnore()> Public Property PmtId() As String
            Get
                Return __PmtId

            End Get
            Set(ByVal Value As String)
                __PmtId = Value
            End Set
        End Property

        ''' <summary>
        ''' The first read creates an empty amount object, which is then written as an Amt element.
        ''' </summary>
        <XmlIgnore()> Public Property Amt() As SoldeLia.pain014.ActiveOrHistoricCurrencyAndAmount
            Get
                If __Amt Is Nothing Then
                    __Amt = New SoldeLia.pain014.ActiveOrHistoricCurrencyAndAmount
                End If
                Return __Amt

            End Get
            Set(ByVal Value As SoldeLia.pain014.ActiveOrHistoricCurrencyAndAmount)
                __Amt = Value
            End Set
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Going through the Amt property rather than the field means an Amt is created first if it
        ''' is missing. The call then passes on to the amount's own MakeSchemaCompliant, which never
        ''' sees Nothing.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            Amt.MakeSchemaCompliant()
        End Sub
    End Class

    ''' <summary>
    ''' A typed view over ArrayList for ModifiedPayment items. The typed members only narrow the
    ''' calls made through this type. Code that holds the instance as an ArrayList can still store
    ''' any object.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ModifiedPaymentCollection
        Inherits System.Collections.ArrayList

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' The same instance that was added is returned, so a caller can add an item and go on
        ''' filling it in one expression.
        ''' </summary>
        Public Function Add(ByVal obj As ModifiedPayment) As ModifiedPayment
            MyBase.Add(obj)
            Return obj
        End Function
        ''' <summary>
        ''' Adds a new empty ModifiedPayment and returns it for the caller to populate, for example
        ''' list.Add().PmtId = value.
        ''' </summary>
        Public Function Add() As ModifiedPayment
            Return Me.Add(New ModifiedPayment())
        End Function
        ''' <summary>
        ''' Shadows hides the ArrayList member only when the call is made through a
        ''' ModifiedPaymentCollection reference. Through an ArrayList reference, the untyped base
        ''' method runs instead.
        ''' </summary>
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As ModifiedPayment)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As ModifiedPayment)
            MyBase.Remove(obj)
        End Sub
        ''' <summary>
        ''' The getter casts the stored element. An item of another type, stored through the base
        ''' ArrayList, raises InvalidCastException on read. An index outside 0 to Count-1 throws
        ''' ArgumentOutOfRangeException from ArrayList.
        ''' </summary>
        Default Public Shadows Property Item(ByVal index As Integer) As ModifiedPayment
            Get
                Return CType(MyBase.Item(index), ModifiedPayment)
            End Get
            Set(ByVal Value As ModifiedPayment)
                MyBase.Item(index) = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The payment conditions, holding two acceptance flags.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="PmtCond", Namespace:="http://xsd.sepamail.eu/1606/")> _
    Public Class PmtCond
        ''' <summary>
        ''' Neither flag has a Specified companion, so both PmtModifAccepted and ImmPmtAccepted are
        ''' always serialized. They read false unless set.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="PmtModifAccepted", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtModifAccepted As Boolean
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="ImmPmtAccepted", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ImmPmtAccepted As Boolean

        <XmlIgnore()> Public Property PmtModifAccepted() As Boolean
            Get
                Return __PmtModifAccepted

            End Get
            Set(ByVal Value As Boolean)
                __PmtModifAccepted = Value
            End Set
        End Property

        <XmlIgnore()> Public Property ImmPmtAccepted() As Boolean
            Get
                Return __ImmPmtAccepted

            End Get
            Set(ByVal Value As Boolean)
                __ImmPmtAccepted = Value
            End Set
        End Property

        Public Sub New()
        End Sub

        Public Sub MakeSchemaCompliant()
        End Sub
    End Class

    ''' <summary>
    ''' A customer reference that is serialized as an element whose text is the reference string.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="CustRef", Namespace:="http://xsd.sepamail.eu/1606/")> _
    Public Class CustRef
        ''' <summary>
        ''' With XmlText, the string becomes the text content of the CustRef element instead of a
        ''' child element. A Nothing value gives an empty CustRef element.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute(DataType:="string"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Value As String

        <XmlIgnore()> Public Property Value() As String
            Get
                Return __Value

            End Get
            Set(ByVal newValue As String)
                __Value = newValue
            End Set
        End Property

        Public Sub New()
        End Sub

        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

Namespace SEPAMAIL

    ''' <summary>
    ''' A typed ArrayList of smr Missive objects, with the same Add, Insert, Remove and Item
    ''' narrowing as ModifiedPaymentCollection. The Shadows members hide the base ones only when
    ''' called through this type.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class MsvCollection
        Inherits System.Collections.ArrayList

        Public Sub New()
            MyBase.New()
        End Sub
        Public Function Add(ByVal obj As SoldeLia.smr.Missive) As SoldeLia.smr.Missive
            MyBase.Add(obj)
            Return obj
        End Function
        Public Function Add() As SoldeLia.smr.Missive
            ' The parameterless Add creates a new Missive, appends it and returns it so the caller
            ' can fill it in.
            Return Me.Add(New SoldeLia.smr.Missive())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As SoldeLia.smr.Missive)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As SoldeLia.smr.Missive)
            MyBase.Remove(obj)
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As SoldeLia.smr.Missive
            Get
                ' The cast fails with InvalidCastException if a non-Missive item was placed
                ' through the base ArrayList.
                Return CType(MyBase.Item(index), SoldeLia.smr.Missive)
            End Get
            Set(ByVal Value As SoldeLia.smr.Missive)
                MyBase.Item(index) = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Identifies the two ends of an exchange. Each name is a plain string, left out of the XML
    ''' while it is Nothing.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="SenderOrReceiver", Namespace:="http://xsd.sepamail.eu/1606/"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class SenderOrReceiver

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Sender", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> Public __Sender As String

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Receiver", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> Public __Receiver As String

        <XmlIgnore()> Public Property Sender() As String
            Get
                Return __Sender

            End Get
            Set(ByVal Value As String)
                __Sender = Value
            End Set
        End Property

        <XmlIgnore()> Public Property Receiver() As String
            Get
                Return __Receiver

            End Get
            Set(ByVal Value As String)
                __Receiver = Value
            End Set
        End Property

        Public Sub New()
        End Sub
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class

    ''' <summary>
    ''' The document root: XmlRoot makes Fichier the element name in the SEPAmail namespace when
    ''' this class is serialized on its own, as Serialize does.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="Fichier", Namespace:="http://xsd.sepamail.eu/1606/", IsNullable:=False), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Fichier", Namespace:="http://xsd.sepamail.eu/1606/")> _
    Public Class SEPAMAIL_Fichier
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="MsgNmId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> Public __MsgNmId As String

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="MsgId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> Public __MsgId As String

        ''' <summary>
        ''' The timestamp is kept as text rather than as a Date, so whatever string is stored is
        ''' written unchanged. The default constructor fills it in a fixed format.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="DatTim", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> Public __DatTim As String

        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(SenderOrReceiver), ElementName:="Partner", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> Public __Partner As SenderOrReceiver

        ''' <summary>
        ''' NbMsv is serialized as a decimal and is not derived from the missive list here. Keep it
        ''' in step with MsvCollection.Count yourself before you serialize.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="NbMsv", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> Public __NbMsv As Decimal

        ''' <summary>
        ''' Each Missive in the list is written as a repeated Missive element directly under
        ''' Fichier. The typed MsvCollection class above is not used for this field.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(SoldeLia.smr.Missive), ElementName:="Missive", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __MsvCollection As List(Of SoldeLia.smr.Missive)

        <XmlIgnore()> Public Property MsgNmId() As String
            Get
                Return __MsgNmId

            End Get
            Set(ByVal Value As String)
                __MsgNmId = Value
            End Set
        End Property

        <XmlIgnore()> Public Property MsgId() As String
            Get
                Return __MsgId

            End Get
            Set(ByVal Value As String)
                __MsgId = Value
            End Set
        End Property

        <XmlIgnore()> Public Property DatTim() As String
            Get
                Return __DatTim

            End Get
            Set(ByVal Value As String)
                __DatTim = Value
            End Set
        End Property

        ''' <summary>
        ''' Reading Partner creates an empty SenderOrReceiver when none exists, so a Partner element
        ''' is written from then on.
        ''' </summary>
        <XmlIgnore()> Public Property Partner() As SenderOrReceiver
            Get
                If __Partner Is Nothing Then
                    __Partner = New SenderOrReceiver
                End If
                Return __Partner

            End Get
            Set(ByVal Value As SenderOrReceiver)
                __Partner = Value
            End Set
        End Property

        <XmlIgnore()> Public Property NbMsv() As Decimal
            Get
                Return __NbMsv

            End Get
            Set(ByVal Value As Decimal)
                __NbMsv = Value
            End Set
        End Property

        ''' <summary>
        ''' The list is created on first read, which lets Serialize and the file-loading constructor
        ''' rely on a non-Nothing list.
        ''' </summary>
        <XmlIgnore()> Public Property MsvCollection() As List(Of SoldeLia.smr.Missive)
            Get
                If __MsvCollection Is Nothing Then
                    __MsvCollection = New List(Of SoldeLia.smr.Missive)
                End If
                Return __MsvCollection

            End Get
            Set(ByVal Value As List(Of SoldeLia.smr.Missive))
                __MsvCollection = Value
            End Set
        End Property
        '************************************************************************
        ' constructeur par defaut
        '************************************************************************
        Public Sub New()
            ' Local time with no offset or fractional seconds. HH is the 24-hour clock, and the T
            ' is copied literally. The invariant culture keeps ':' as the time separator,
            ' whatever the machine's culture.
            __DatTim = System.DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
        End Sub

        '************************************************************************
        ' restaurer une sauvegarde de missive
        '************************************************************************
        Public Sub New(ByVal StrFilePath As String, ByRef ExMessage As String)
            ' Creating M with New runs the default constructor, and that object is thrown away on
            ' the next line, where M is replaced by the deserialized one.
            Dim M As New SEPAMAIL_Fichier
            ' The path and ExMessage are passed straight on, so any message the loader writes to
            ' ExMessage reaches this constructor's caller. If the loader returns Nothing, the
            ' reads below raise NullReferenceException.
            M = SEPAMAIL_RUBIS.Deserialiser_smr_missive_file(StrFilePath, ExMessage)

            ' Only these six values are taken over; a MsgNmId that is Nothing is later picked by
            ' Serialize from the first missive's body. The list and Partner are the same objects as
            ' in M, not copies.
            MsgNmId = M.MsgNmId
            ' This overload does not call the default constructor, so DatTim holds only what the
            ' loaded file supplied, with no timestamp fallback.
            MsgId = M.MsgId
            DatTim = M.DatTim
            ' Reading M.MsvCollection runs its lazy getter, so this instance receives a list even
            ' when the file had no Missive elements.
            Me.MsvCollection = M.MsvCollection
            NbMsv = M.NbMsv
            ' Partner is read the same way: a file without a Partner element still leaves an empty
            ' SenderOrReceiver here, never Nothing.
            Partner = M.Partner

        End Sub

        '************************************************************************
        ' sérialiser dans un fichier 
        '************************************************************************
        Public Function Serialize(ByVal strfichierXMLCible As String) As Boolean
            ' Every failure below, including a Nothing link in the first missive's body, ends in
            ' the Catch block and a False result.
            Try
                ' Prefixes registered in xsn decide how the ISO namespaces are labelled in the
                ' output. Without them, the serializer invents its own prefixes.
                Dim xsn As New System.Xml.Serialization.XmlSerializerNamespaces

                ' With an empty list, no prefixes are added and MsgNmId is left as is, but the
                ' envelope is still written.
                If Me Is Nothing OrElse Me.MsvCollection.Count <= 0 Then

                Else
                    ' Only the first missive is inspected. Its body decides the prefixes and the
                    ' default MsgNmId for the whole file. Each link in this chain, from
                    ' sepamail_missive_001 down to MsgBdy, must be non-Nothing or the call throws.
                    If Me.MsvCollection(0).sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.__PaymentActivationRequest Is Nothing Then
                    Else
                        ' A request body brings in the pain.013 namespace under the prefix
                        ' pain013.
                        xsn.Add("pain013", "urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")
                        If Not MsgNmId Is Nothing Then

                        Else
                            ' The default is applied only when no MsgNmId was set. The value then
                            ' stays on the object after the call, even if writing later fails.
                            MsgNmId = "pain.xxx.sepamail.prq"
                        End If
                    End If
                    If Me.MsvCollection(0).sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.__PaymentActivationReport Is Nothing Then
                    Else
                        ' The report check is independent of the request check. When both bodies
                        ' are present, both prefixes are registered.
                        xsn.Add("pain014", "urn:iso:std:iso:20022:tech:xsd:pain.014.001.01")
                        If Not MsgNmId Is Nothing Then


                        Else
                            ' si vide
                            MsgNmId = "camt.xxx.sepamail.prp"
                        End If
                    End If
                    If Me.MsvCollection(0).sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.__PaymentActivationEnroll Is Nothing Then
                    Else
                        ' An enrolment body adds only the pain009 prefix. It sets no default
                        ' MsgNmId, so an enrolment-only file keeps a Nothing MsgNmId and writes no
                        ' MsgNmId element.
                        xsn.Add("pain009", "urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")
                    End If
                End If

                ' The serializer is built for SEPAMAIL_Fichier, so the XmlRoot attribute on this
                ' class names the root element.
                Dim Writer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(SEPAMAIL_Fichier))
                ' With append set to False, any existing file at the path is overwritten.
                ' Encoding.UTF8 writes a byte-order mark before the XML.
                Using file As New System.IO.StreamWriter(strfichierXMLCible, False, System.Text.Encoding.UTF8)
                    Writer.Serialize(file, Me, xsn)
                    file.Close()
                End Using

            Catch ex As Exception
                ' Errors are reported in a modal message box, which needs an interactive session,
                ' and are then signalled to the caller by the False return.
                MsgBox("erreur serialize : " & ex.Message)
                Return False
            End Try
            ' True is reached only when the whole graph was written and the file closed without an
            ' exception.
            Return True
        End Function
        ''' <summary>
        ''' Going through the Partner property creates an empty partner if none exists, so after
        ''' this call a Partner element is always written. SenderOrReceiver's own method has an
        ''' empty body.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            Partner.MakeSchemaCompliant()
        End Sub
    End Class
End Namespace
