' Holds a period as From and To dates, each written as an xs:date element under the
' pain.009.001.01 namespace. Each date has a Specified flag that decides whether the serializer
' writes it, and both the plain and the Utc setters turn that flag on. The Utc setters store the
' local equivalent of the value given. The Utc getters return the stored value converted to
' universal time.
Option Explicit On 
Option Strict On

Imports System.Xml.Serialization

Namespace pain009
	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="DatePeriodDetails1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class DatePeriodDetails1
		
		<XmlElement(ElementName:="FrDt", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __FrDt As Date = Date.Now
		
		<XmlIgnore(), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __FrDtSpecified As Boolean
		
		''' <summary>
		''' Same rule as __FrDt: the Date.Now start value stays out of the output until
		''' __ToDtSpecified is set.
		''' </summary>
		<XmlElement(ElementName:="ToDt", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __ToDt As Date = Date.Now
		
		<XmlIgnore(), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __ToDtSpecified As Boolean
		
		<XmlIgnore()>  _
		Public Property FrDt As Date
			 Get 
				Return __FrDt
			End Get
			 Set(value As Date)
				__FrDt = value
				__FrDtSpecified = True
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property FrDtUtc As Date
			 Get 
				Return __FrDt.ToUniversalTime
			End Get
			 Set(value As Date)
				' The xs:date form keeps only the date part, so this conversion can shift the
				' written day. In a UTC+2 zone, 23:30 UTC becomes 01:30 local time on the next
				' day.
				__FrDt = value.ToLocalTime
				__FrDtSpecified = true
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property ToDt As Date
			 Get 
				Return __ToDt
			End Get
			 Set(value As Date)
				__ToDt = value
				__ToDtSpecified = True
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property ToDtUtc As Date
			 Get 
				Return __ToDt.ToUniversalTime
			End Get
			 Set(value As Date)
				__ToDt = value.ToLocalTime
				__ToDtSpecified = true
			End Set
		End Property
		
		Public Sub MakeSchemaCompliant() 
		End Sub 
	End Class 

End Namespace
