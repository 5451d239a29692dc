' Ordered list of PaymentInstructionInformation4 over ArrayList. The shadowing indexer and the
' overloaded Add, Insert and Remove give typed access, and order, growth and Count come from
' ArrayList.
Imports System.ComponentModel
Imports SoldeLia.SDD

Namespace SDD_Simple
<Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class PaymentInstructionInformation4Collection

    Inherits System.Collections.ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The getter casts the stored Object back. A bad index throws ArgumentOutOfRangeException, and
    ''' an element of another type throws InvalidCastException.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As PaymentInstructionInformation4
        Get
            Return CType(MyBase.Item(index), PaymentInstructionInformation4)
        End Get
        Set(ByVal value As PaymentInstructionInformation4)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Overloads Function Add(ByVal obj As PaymentInstructionInformation4) As PaymentInstructionInformation4
        MyBase.Add(obj)
        Return obj
    End Function

    ''' <summary>
    ''' Creates an empty PaymentInstructionInformation4, appends it and returns that instance so it
    ''' can be filled in place.
    ''' </summary>
    Public Overloads Function Add() As PaymentInstructionInformation4
        Return Add(New PaymentInstructionInformation4)
    End Function

    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As PaymentInstructionInformation4)
        MyBase.Insert(index, obj)
    End Sub

    ''' <summary>
    ''' Removes only the first element equal to obj. An absent item changes nothing.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As PaymentInstructionInformation4)
        MyBase.Remove(obj)
    End Sub

End Class
End Namespace
