' Ordered list of TaxRecordDetails1 over ArrayList. Item, Add, Insert and Remove accept and return
' that type instead of Object, and ArrayList keeps order and Count.
Imports System.ComponentModel

Namespace SDD_Simple
<Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class TaxRecordDetails1Collection

    Inherits System.Collections.ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The getter casts back to TaxRecordDetails1. A bad index throws ArgumentOutOfRangeException.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As TaxRecordDetails1
        Get
            Return CType(MyBase.Item(index), TaxRecordDetails1)
        End Get
        Set(ByVal value As TaxRecordDetails1)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Overloads Function Add(ByVal obj As TaxRecordDetails1) As TaxRecordDetails1
        MyBase.Add(obj)
        Return obj
    End Function

    ''' <summary>
    ''' Appends a new empty TaxRecordDetails1 and returns it for filling in.
    ''' </summary>
    Public Overloads Function Add() As TaxRecordDetails1
        Return Add(New TaxRecordDetails1)
    End Function

    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As TaxRecordDetails1)
        MyBase.Insert(index, obj)
    End Sub

    ''' <summary>
    ''' Removes the first element equal to obj. No match does nothing.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As TaxRecordDetails1)
        MyBase.Remove(obj)
    End Sub

End Class
End Namespace
