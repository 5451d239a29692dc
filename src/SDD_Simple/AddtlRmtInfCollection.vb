' Keeps an ordered list of strings on top of ArrayList. The shadowing Item and the Add, Insert and
' Remove overloads take and return String, while order and Count come from the base class.
Imports System.ComponentModel

Namespace SDD_Simple
<Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class AddtlRmtInfCollection

    Inherits System.Collections.ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    Default Public Shadows Property Item(ByVal index As Integer) As String
        Get
            Return CType(MyBase.Item(index), String)
        End Get
        Set(ByVal value As String)
            MyBase.Item(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Appends at the end and returns its argument. A Nothing string is stored as is.
    ''' </summary>
    Public Overloads Function Add(ByVal obj As String) As String
        MyBase.Add(obj)
        Return obj
    End Function

    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As String)
        MyBase.Insert(index, obj)
    End Sub

    ''' <summary>
    ''' Compares strings by value and removes only the first match. Text that is not in the list
    ''' leaves the list unchanged.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As String)
        MyBase.Remove(obj)
    End Sub

End Class
End Namespace
