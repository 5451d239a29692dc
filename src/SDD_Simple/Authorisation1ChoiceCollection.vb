' Typed list of Authorisation1Choice over ArrayList. Item, Add, Insert and Remove take and return
' that type instead of Object, while storage and order come from ArrayList.
Imports System.ComponentModel

Namespace SDD_Simple
<Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class Authorisation1ChoiceCollection

    Inherits System.Collections.ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The getter casts back to Authorisation1Choice, so an element of another type makes it throw
    ''' InvalidCastException.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As Authorisation1Choice
        Get
            Return CType(MyBase.Item(index), Authorisation1Choice)
        End Get
        Set(ByVal value As Authorisation1Choice)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Overloads Function Add(ByVal obj As Authorisation1Choice) As Authorisation1Choice
        MyBase.Add(obj)
        Return obj
    End Function

    ''' <summary>
    ''' Appends a new empty Authorisation1Choice and returns it so it can be filled in place.
    ''' </summary>
    Public Overloads Function Add() As Authorisation1Choice
        Return Add(New Authorisation1Choice)
    End Function

    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As Authorisation1Choice)
        MyBase.Insert(index, obj)
    End Sub

    ''' <summary>
    ''' Removes the first element equal to obj under Equals. No match does nothing.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As Authorisation1Choice)
        MyBase.Remove(obj)
    End Sub

End Class
End Namespace
