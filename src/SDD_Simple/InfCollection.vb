' Typed list of strings over ArrayList. Item, Add, Insert and Remove take and return String
' instead of Object, while ArrayList keeps order and Count.
Imports System.ComponentModel

Namespace SDD_Simple
<Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class InfCollection

    Inherits System.Collections.ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Casts back to String. An index outside 0 to Count minus 1 throws
    ''' ArgumentOutOfRangeException.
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


    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As String)
        MyBase.Insert(index, obj)
    End Sub

    ''' <summary>
    ''' Matches by string value and removes only the first equal entry. Text that is not present is
    ''' ignored.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As String)
        MyBase.Remove(obj)
    End Sub

End Class
End Namespace
