Imports NamePrefix1Code = SoldeLia.pain014.NamePrefix1Code
Namespace acmt_022_001_02

    ''' <summary>
    ''' Set of elements to provide information on a person or organisation.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="PartyIdentification43", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02")> _
     Public Class PartyIdentification43
        ''' <summary>
        ''' XmlSerializer reads and writes these public __ fields. The properties below are marked
        ''' XmlIgnore and only wrap them. Element names come from ElementName, so renaming a field
        ''' does not change the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Nm As String
        ''' <summary>
        ''' Because IsNullable is False, a field left Nothing is simply left out rather than written
        ''' as xsi:nil.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PostalAddress6), ElementName:="PstlAdr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PstlAdr As PostalAddress6
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(Party11Choice), ElementName:="Id", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Id As Party11Choice
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="CtryOfRes", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CtryOfRes As String
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(ContactDetails2), ElementName:="CtctDtls", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CtctDtls As ContactDetails2

        ''' <summary>
        ''' Name by which a party is known and which is usually used to identify that party.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Nm() As String
            Get
                ' Unlike PstlAdr, Id and CtctDtls, this getter returns Nothing when unset and
                ' creates nothing.
                Return Me.__Nm
            End Get
            Set(ByVal value As String)
                Me.__Nm = value
            End Set
        End Property

        ''' <summary>
        ''' Information that locates and identifies a specific address, as defined by postal services.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PstlAdr() As PostalAddress6
            Get
                ' Reading PstlAdr never returns Nothing. It creates and stores an empty
                ' PostalAddress6, so a later serialize writes a PstlAdr element even if nothing
                ' was filled in. Test __PstlAdr directly to check for presence without that side
                ' effect.
                If (Me.__PstlAdr Is Nothing) Then
                    Me.__PstlAdr = New PostalAddress6
                End If
                Return Me.__PstlAdr
            End Get
            Set(ByVal value As PostalAddress6)
                Me.__PstlAdr = value
            End Set
        End Property

        ''' <summary>
        ''' Unique and unambiguous identification of a party.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Id() As Party11Choice
            Get
                ' Reading Id stores a new empty Party11Choice when none is set, so the Id element
                ' is written from then on. Check __Id to test for presence.
                If (Me.__Id Is Nothing) Then
                    Me.__Id = New Party11Choice
                End If
                Return Me.__Id
            End Get
            Set(ByVal value As Party11Choice)
                Me.__Id = value
            End Set
        End Property

        ''' <summary>
        ''' Country in which a person resides (the place of a person's home). In the case of a company, it is the country from which the affairs of that company are directed.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property CtryOfRes() As String
            Get
                Return Me.__CtryOfRes
            End Get
            Set(ByVal value As String)
                Me.__CtryOfRes = value
            End Set
        End Property

        ''' <summary>
        ''' Set of elements used to indicate how to contact the party.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property CtctDtls() As ContactDetails2
            Get
                ' Reading CtctDtls stores an empty ContactDetails2 when none is set, which then
                ' appears in the output. Check __CtctDtls to avoid creating it.
                If (Me.__CtctDtls Is Nothing) Then
                    Me.__CtctDtls = New ContactDetails2
                End If
                Return Me.__CtctDtls
            End Get
            Set(ByVal value As ContactDetails2)
                Me.__CtctDtls = value
            End Set
        End Property

        Public Sub MakeSchemaCompliant()

        End Sub
    End Class

    ''' <summary>
    ''' Specifies the clearing system identifier either by using an externally defined code or a proprietary identification.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ClearingSystemIdentification2Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02")> _
     Public Class ClearingSystemIdentification2Choice
        ''' <summary>
        ''' Cd and Prtry are separate fields here rather than one Item. A field left Nothing is
        ''' omitted. If both are set, both elements are written, with Cd first.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Cd As String
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Prtry As String

        ''' <summary>
        ''' Specifies the external identification code.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Cd() As String
            Get
                Return Me.__Cd
            End Get
            Set(ByVal value As String)
                Me.__Cd = value
            End Set
        End Property

        ''' <summary>
        ''' Specifies a proprietary identification code.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Prtry() As String
            Get
                Return Me.__Prtry
            End Get
            Set(ByVal value As String)
                Me.__Prtry = value
            End Set
        End Property

        Public Sub MakeSchemaCompliant()

        End Sub
    End Class

    ''' <summary>
    ''' Set of elements used to indicate how to contact the party.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ContactDetails2", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02")> _
     Public Class ContactDetails2
        ''' <summary>
        ''' Written only while __NmPrfxSpecified is True. XmlSerializer links the flag to this field
        ''' because its name is this field's name followed by Specified, so renaming either field
        ''' breaks the link.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="NmPrfx", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __NmPrfx As NamePrefix1Code
        ''' <summary>
        ''' No property exposes this flag; only the NmPrfx setter raises it. To drop a prefix that
        ''' was set, reset this field to False.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __NmPrfxSpecified As Boolean
        ''' <summary>
        ''' Nm and the string fields after it are plain pass-throughs with no Specified flag. Each
        ''' is omitted when Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Nm As String
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="PhneNb", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PhneNb As String
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="MobNb", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __MobNb As String
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="FaxNb", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __FaxNb As String
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="EmailAdr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __EmailAdr As String
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Othr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Othr As String

        ''' <summary>
        ''' Specifies the terms (Dr., Mr., Mrs., etc.) to be used in addressing a contact.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property NmPrfx() As NamePrefix1Code
            Get
                Return Me.__NmPrfx
            End Get
            Set(ByVal value As NamePrefix1Code)
                Me.__NmPrfx = value
                ' Any assignment marks the prefix as present, including the enum's default value,
                ' so it is written on the next serialize. Nothing in this class resets the flag.
                Me.__NmPrfxSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Name by which a party is known and which is usually used to identify that party.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Nm() As String
            Get
                Return Me.__Nm
            End Get
            Set(ByVal value As String)
                Me.__Nm = value
            End Set
        End Property

        ''' <summary>
        ''' Telephone number of the contact person at the party.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PhneNb() As String
            Get
                Return Me.__PhneNb
            End Get
            Set(ByVal value As String)
                Me.__PhneNb = value
            End Set
        End Property

        ''' <summary>
        ''' Mobile phone number of the contact person at the party.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property MobNb() As String
            Get
                Return Me.__MobNb
            End Get
            Set(ByVal value As String)
                Me.__MobNb = value
            End Set
        End Property

        ''' <summary>
        ''' Fax number of the contact person at the party.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property FaxNb() As String
            Get
                Return Me.__FaxNb
            End Get
            Set(ByVal value As String)
                Me.__FaxNb = value
            End Set
        End Property

        ''' <summary>
        ''' Email address of the contact person at the party.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property EmailAdr() As String
            Get
                Return Me.__EmailAdr
            End Get
            Set(ByVal value As String)
                Me.__EmailAdr = value
            End Set
        End Property

        ''' <summary>
        ''' Contact detail information that cannot be captured in the structured elements and/or any other specific block.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Othr() As String
            Get
                Return Me.__Othr
            End Get
            Set(ByVal value As String)
                Me.__Othr = value
            End Set
        End Property

        Public Sub MakeSchemaCompliant()

        End Sub
    End Class

End Namespace
