' Ordered list of GenericPersonIdentification1 over ArrayList. The shadowing Item and the typed
' Add, Insert and Remove overloads take and return that type, and ArrayList supplies order, growth
' and Count.
Imports System.ComponentModel

Namespace SDD_Simple
<Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class GenericPersonIdentification1Collection

    Inherits System.Collections.ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The getter casts the element back, so an element of another type throws
    ''' InvalidCastException. An out-of-range index throws ArgumentOutOfRangeException.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As GenericPersonIdentification1
        Get
            Return CType(MyBase.Item(index), GenericPersonIdentification1)
        End Get
        Set(ByVal value As GenericPersonIdentification1)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Overloads Function Add(ByVal obj As GenericPersonIdentification1) As GenericPersonIdentification1
        MyBase.Add(obj)
        Return obj
    End Function

    ''' <summary>
    ''' Appends a freshly created GenericPersonIdentification1 and returns it for the caller to fill
    ''' in.
    ''' </summary>
    Public Overloads Function Add() As GenericPersonIdentification1
        Return Add(New GenericPersonIdentification1)
    End Function

    ''' <summary>
    ''' index may be 0 to Count, and Count places obj last.
    ''' </summary>
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As GenericPersonIdentification1)
        MyBase.Insert(index, obj)
    End Sub

    Public Overloads Sub Remove(ByVal obj As GenericPersonIdentification1)
        MyBase.Remove(obj)
    End Sub

End Class
End Namespace
