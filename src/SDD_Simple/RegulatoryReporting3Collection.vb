' Ordered list of RegulatoryReporting3 over ArrayList. The shadowing indexer and the typed Add,
' Insert and Remove overloads replace the Object-typed base members.
Imports System.ComponentModel

Namespace SDD_Simple
<Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class RegulatoryReporting3Collection

    Inherits System.Collections.ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The getter casts back to RegulatoryReporting3, so an element of another type makes it throw
    ''' InvalidCastException.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As RegulatoryReporting3
        Get
            Return CType(MyBase.Item(index), RegulatoryReporting3)
        End Get
        Set(ByVal value As RegulatoryReporting3)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Overloads Function Add(ByVal obj As RegulatoryReporting3) As RegulatoryReporting3
        MyBase.Add(obj)
        Return obj
    End Function

    ''' <summary>
    ''' Adds a new empty RegulatoryReporting3 at the end and returns it.
    ''' </summary>
    Public Overloads Function Add() As RegulatoryReporting3
        Return Add(New RegulatoryReporting3)
    End Function

    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As RegulatoryReporting3)
        MyBase.Insert(index, obj)
    End Sub

    ''' <summary>
    ''' Removes the first element equal to obj. No match leaves the list as it was.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As RegulatoryReporting3)
        MyBase.Remove(obj)
    End Sub

End Class
End Namespace
