' Typed list of DocumentAdjustment1 over ArrayList. The shadowing indexer and overloaded Add,
' Insert and Remove accept and return that type, while ArrayList keeps order and Count.
Imports System.ComponentModel

Namespace SDD_Simple
<Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class DocumentAdjustment1Collection

    Inherits System.Collections.ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Casts the stored Object back to DocumentAdjustment1. An index outside 0 to Count minus 1
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As DocumentAdjustment1
        Get
            Return CType(MyBase.Item(index), DocumentAdjustment1)
        End Get
        Set(ByVal value As DocumentAdjustment1)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Overloads Function Add(ByVal obj As DocumentAdjustment1) As DocumentAdjustment1
        MyBase.Add(obj)
        Return obj
    End Function

    ''' <summary>
    ''' Adds a new empty DocumentAdjustment1 at the end and returns it.
    ''' </summary>
    Public Overloads Function Add() As DocumentAdjustment1
        Return Add(New DocumentAdjustment1)
    End Function

    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As DocumentAdjustment1)
        MyBase.Insert(index, obj)
    End Sub

    ''' <summary>
    ''' Removes the first element equal to obj. Nothing happens when there is no match.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As DocumentAdjustment1)
        MyBase.Remove(obj)
    End Sub

End Class
End Namespace
