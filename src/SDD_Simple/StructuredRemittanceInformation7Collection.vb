' Typed list of StructuredRemittanceInformation7 over ArrayList. The shadowing Item and the
' overloaded Add, Insert and Remove take and return that type, while order, growth and Count come
' from ArrayList.
Imports System.ComponentModel

Namespace SDD_Simple
<Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class StructuredRemittanceInformation7Collection

    Inherits System.Collections.ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Casts the stored Object back. An index outside 0 to Count minus 1 throws
    ''' ArgumentOutOfRangeException, and an element of another type throws InvalidCastException.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As StructuredRemittanceInformation7
        Get
            Return CType(MyBase.Item(index), StructuredRemittanceInformation7)
        End Get
        Set(ByVal value As StructuredRemittanceInformation7)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Overloads Function Add(ByVal obj As StructuredRemittanceInformation7) As StructuredRemittanceInformation7
        MyBase.Add(obj)
        Return obj
    End Function

    ''' <summary>
    ''' Creates an empty StructuredRemittanceInformation7, appends it and returns it so it can be
    ''' filled in place.
    ''' </summary>
    Public Overloads Function Add() As StructuredRemittanceInformation7
        Return Add(New StructuredRemittanceInformation7)
    End Function

    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As StructuredRemittanceInformation7)
        MyBase.Insert(index, obj)
    End Sub

    ''' <summary>
    ''' Removes only the first element equal to obj. An item that is not present is ignored.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As StructuredRemittanceInformation7)
        MyBase.Remove(obj)
    End Sub

End Class
End Namespace
