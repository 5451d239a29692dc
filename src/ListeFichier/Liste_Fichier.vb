Imports System.ComponentModel
Imports System.Xml.Serialization
Namespace ListeFichier
   ''' <summary>
   ''' ArrayList restricted by its members to Fichier items; the item getter casts, so an item of
   ''' another type stored through the base ArrayList methods throws InvalidCastException when read.
   ''' </summary>
   <Serializable(), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
   Public Class FichierCollection
      Inherits System.Collections.ArrayList

      Public Function Add(ByVal obj As Fichier) As Fichier
         MyBase.Add(obj)
         ' Returns the instance passed in so the caller can keep using it.
         Return obj
      End Function

      Public Function Add() As Fichier
         ' Appends a new empty Fichier and returns it for the caller to fill.
         Return Me.Add(New Fichier)
      End Function

      Public Sub Insert(ByVal index As Integer, ByVal obj As Fichier)
         MyBase.Insert(index, obj)
      End Sub

      Public Sub Remove(ByVal obj As Fichier)
         MyBase.Remove(obj)
      End Sub

      Default Public Overloads Property Item(ByVal index As Integer) As Fichier
         Get
            Return CType(MyBase.Item(index), Fichier)
         End Get
         Set(ByVal Value As Fichier)
            MyBase.Item(index) = Value
         End Set
      End Property

   End Class

   ''' <summary>
   ''' XML root element; each Fichier is written as a Fichier element directly under it, with no
   ''' wrapper element for the list.
   ''' </summary>
   <Serializable(), _
    XmlRoot(ElementName:="Liste_Fichier", IsNullable:=False)> _
   Public Class Liste_Fichier

      ''' <summary>
      ''' This public field is what XmlSerializer reads and writes; the properties below are ignored
      ''' by serialization and reach it through FichierCollection.
      ''' </summary>
      <EditorBrowsable(EditorBrowsableState.Advanced), _
       XmlElement(Type:=GetType(Fichier), ElementName:="Fichier", IsNullable:=True)> _
      Public objFichierCollection As FichierCollection

      ''' <summary>
      ''' DispId -4 marks this as the COM enumerator, and the method also lets For Each run over a
      ''' Liste_Fichier directly.
      ''' </summary>
      <System.Runtime.InteropServices.DispId(-4)> _
      Public Function GetEnumerator() As System.Collections.IEnumerator
         Return Me.FichierCollection.GetEnumerator
      End Function

      Public Function Add(ByVal obj As Fichier) As Fichier
         Return Me.FichierCollection.Add(obj)
      End Function

      <XmlIgnore()> _
      Default Public ReadOnly Property Item(ByVal index As Integer) As Fichier
         Get
            Return Me.FichierCollection(index)
         End Get
      End Property

      <XmlIgnore()> _
      Public ReadOnly Property Count() As Integer
         Get
            Return Me.FichierCollection.Count
         End Get
      End Property

      Public Sub Clear()
         Me.FichierCollection.Clear()
      End Sub

      Public Function Remove(ByVal index As Integer) As Fichier
         Dim obj As Fichier
         obj = Me.FichierCollection(index)
         ' Removal goes through ArrayList.Remove by value, so if the same instance appears more
         ' than once, the first occurrence is removed, which may not be the one at index.
         Me.FichierCollection.Remove(obj)
         Return obj
      End Function

      Public Sub Remove(ByVal obj)
         ' The untyped parameter is cast first, so an object that is not a Fichier throws instead
         ' of being ignored.
         Me.FichierCollection.Remove(CType(obj, Fichier))
      End Sub


      <XmlIgnore()> _
      Public Property FichierCollection() As FichierCollection
         Get
            ' Created on first access, so a new or deserialized instance with no items still gives
            ' an empty collection to every member that uses it.
            If Me.objFichierCollection Is Nothing Then
               Me.objFichierCollection = New FichierCollection
            End If
            Return Me.objFichierCollection
         End Get
         Set(ByVal value As FichierCollection)
            Me.objFichierCollection = value
         End Set
      End Property

   End Class

   <Serializable(), _
    XmlType(TypeName:="Fichier")> _
   Public Class Fichier

      ''' <summary>
      ''' XmlText makes the string the element's text content, as in
      ''' &lt;Fichier&gt;a.txt&lt;/Fichier&gt;, with no child element.
      ''' </summary>
      <EditorBrowsable(EditorBrowsableState.Advanced), _
       XmlText(dataType:="string")> _
      Public objValue As String

      <XmlIgnore()> _
      Public Property Value() As String
         Get
            Return Me.objValue
         End Get
         Set(ByVal value As String)
            Me.objValue = value
         End Set
      End Property

   End Class

End Namespace
