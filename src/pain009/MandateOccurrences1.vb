' Describes how often, and over what span, a mandate's collections occur. It covers a sequence
' type, a frequency, a duration period, and the first and final collection dates, serialized under
' the pain.009.001.01 namespace. Each enum and date member has a Specified flag, set by its
' setters, that the serializer uses to decide whether to write it. The Drtn object is created on
' the first read of its property. The Utc date properties convert to local time when set and to
' universal time when read.
Option Explicit On 
Option Strict On

Imports System.Xml.Serialization
Imports Frequency1Code = SoldeLia.pain014.Frequency1Code
Namespace pain009
	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="MandateOccurrences1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class MandateOccurrences1
		
		''' <summary>
		''' Holds the enum's zero value until set, and it is written only when __SeqTpSpecified is
		''' True.
		''' </summary>
		<XmlElement(ElementName:="SeqTp", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __SeqTp As SequenceType2Code
		
		<XmlIgnore(), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __SeqTpSpecified As Boolean
		
		''' <summary>
		''' Typed by an alias to the Frequency1Code enum of the pain014 namespace, yet written here
		''' as a pain.009.001.01 element.
		''' </summary>
		<XmlElement(ElementName:="Frqcy", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Frqcy As Frequency1Code
		
		<XmlIgnore(), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __FrqcySpecified As Boolean
		
		''' <summary>
		''' Left out when Nothing. Reading Drtn creates an empty DatePeriodDetails1, which is then
		''' written as a Drtn element even if neither of its dates is set.
		''' </summary>
		<XmlElement(Type:=GetType(DatePeriodDetails1), ElementName:="Drtn", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Drtn As DatePeriodDetails1
		
		<XmlElement(ElementName:="FrstColltnDt", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __FrstColltnDt As Date = Date.Now
		
		<XmlIgnore(), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __FrstColltnDtSpecified As Boolean
		
		<XmlElement(ElementName:="FnlColltnDt", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __FnlColltnDt As Date = Date.Now
		
		<XmlIgnore(), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __FnlColltnDtSpecified As Boolean
		
		<XmlIgnore()>  _
		Public Property SeqTp As SequenceType2Code
			 Get 
				Return __SeqTp
			End Get
			 Set(value As SequenceType2Code)
				__SeqTp = value
				__SeqTpSpecified = True
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property Frqcy As Frequency1Code
			 Get 
				Return __Frqcy
			End Get
			 Set(value As Frequency1Code)
				__Frqcy = value
				__FrqcySpecified = True
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property Drtn As DatePeriodDetails1
			 Get 
				If (__Drtn Is Nothing) Then __Drtn = new DatePeriodDetails1
				Return __Drtn
			End Get
			 Set(value As DatePeriodDetails1)
				__Drtn = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property FrstColltnDt As Date
			 Get 
				Return __FrstColltnDt
			End Get
			 Set(value As Date)
				__FrstColltnDt = value
				__FrstColltnDtSpecified = True
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property FrstColltnDtUtc As Date
			 Get 
				Return __FrstColltnDt.ToUniversalTime
			End Get
			 Set(value As Date)
				' ToLocalTime treats a value of unspecified kind as UTC and leaves a value already
				' marked local unchanged. Passing a local time here therefore stores it as is.
				__FrstColltnDt = value.ToLocalTime
				__FrstColltnDtSpecified = true
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property FnlColltnDt As Date
			 Get 
				Return __FnlColltnDt
			End Get
			 Set(value As Date)
				__FnlColltnDt = value
				__FnlColltnDtSpecified = True
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property FnlColltnDtUtc As Date
			 Get 
				Return __FnlColltnDt.ToUniversalTime
			End Get
			 Set(value As Date)
				__FnlColltnDt = value.ToLocalTime
				__FnlColltnDtSpecified = true
			End Set
		End Property
		
		''' <summary>
		''' Does nothing, so optional members are written only when code has set them, and no flag
		''' or date is filled in here.
		''' </summary>
		Public Sub MakeSchemaCompliant() 
		End Sub 
	End Class 

End Namespace
