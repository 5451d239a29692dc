' Stores address lines as an ordered string list over ArrayList. The shadowing indexer and the
' typed Add, Insert and Remove overloads hide the Object-typed base members.
Imports System.ComponentModel

Namespace SDD_Simple
<Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class AdrLineCollection

    Inherits System.Collections.ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The getter casts the stored Object back to String. An index outside 0 to Count minus 1
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As String
        Get
            Return CType(MyBase.Item(index), String)
        End Get
        Set(ByVal value As String)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Overloads Function Add(ByVal obj As String) As String
        MyBase.Add(obj)
        Return obj
    End Function

    ''' <summary>
    ''' index may run from 0 to Count, and Count appends at the end.
    ''' </summary>
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As String)
        MyBase.Insert(index, obj)
    End Sub

    Public Overloads Sub Remove(ByVal obj As String)
        MyBase.Remove(obj)
    End Sub

End Class
End Namespace
