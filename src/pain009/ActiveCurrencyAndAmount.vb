' Carries an amount as element text, with its currency code in a Ccy attribute, in the
' pain.009.001.01 namespace. The Value setter also sets __ValueSpecified, so going through the
' property keeps the two in step.
Option Explicit On 
Option Strict On

Imports System.Xml.Serialization
Namespace pain009
	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="ActiveCurrencyAndAmount", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class ActiveCurrencyAndAmount
		
		<XmlAttribute(AttributeName:="Ccy", DataType:="string"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Ccy As String
		
		''' <summary>
		''' Written as the element's text content. For example, an amount of 12.5 with Ccy "EUR"
		''' gives an element whose Ccy attribute is EUR and whose text is 12.5.
		''' </summary>
		<XmlText(DataType:="decimal"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Value As Decimal
		
		''' <summary>
		''' Stays False until the Value setter runs. Assigning __Value directly leaves it False.
		''' </summary>
		<XmlIgnore(), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __ValueSpecified As Boolean
		
		<XmlIgnore()>  _
		Public Property Ccy As String
			 Get 
				Return __Ccy
			End Get
			 Set(value As String)
				__Ccy = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property Value As Decimal
			 Get 
				Return __Value
			End Get
			 Set(value As Decimal)
				__Value = value
				__ValueSpecified = True
			End Set
		End Property
		
		Public Sub MakeSchemaCompliant() 
		End Sub 
	End Class 
End Namespace
