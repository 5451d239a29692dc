' Ordered list of DirectDebitTransactionInformation9 over ArrayList. The shadowing Item and the
' overloaded Add, Insert and Remove give typed access, while Count, order and growth come from
' ArrayList.
Imports System.ComponentModel
Imports SoldeLia.SDD

Namespace SDD_Simple
<Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class DirectDebitTransactionInformation9Collection

    Inherits System.Collections.ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The getter casts the stored Object to DirectDebitTransactionInformation9. A bad index throws
    ''' ArgumentOutOfRangeException, and an element of another type throws InvalidCastException.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As DirectDebitTransactionInformation9
        Get
            Return CType(MyBase.Item(index), DirectDebitTransactionInformation9)
        End Get
        Set(ByVal value As DirectDebitTransactionInformation9)
            MyBase.Item(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the same instance it was given, so the caller can keep working with it after adding.
    ''' </summary>
    Public Overloads Function Add(ByVal obj As DirectDebitTransactionInformation9) As DirectDebitTransactionInformation9
        MyBase.Add(obj)
        Return obj
    End Function

    ''' <summary>
    ''' Creates an empty transaction, appends it at the end and returns it for filling in.
    ''' </summary>
    Public Overloads Function Add() As DirectDebitTransactionInformation9
        Return Add(New DirectDebitTransactionInformation9)
    End Function

    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As DirectDebitTransactionInformation9)
        MyBase.Insert(index, obj)
    End Sub

    ''' <summary>
    ''' Removes only the first element equal to obj. An absent item leaves the list unchanged.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As DirectDebitTransactionInformation9)
        MyBase.Remove(obj)
    End Sub

End Class
End Namespace
