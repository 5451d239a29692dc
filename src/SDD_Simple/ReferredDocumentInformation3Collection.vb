' Typed list of ReferredDocumentInformation3 over ArrayList. Item, Add, Insert and Remove take and
' return that type, while ArrayList keeps storage, order and Count.
Imports System.ComponentModel

Namespace SDD_Simple
<Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class ReferredDocumentInformation3Collection

    Inherits System.Collections.ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Casts the stored Object to ReferredDocumentInformation3. An index outside 0 to Count minus 1
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As ReferredDocumentInformation3
        Get
            Return CType(MyBase.Item(index), ReferredDocumentInformation3)
        End Get
        Set(ByVal value As ReferredDocumentInformation3)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Overloads Function Add(ByVal obj As ReferredDocumentInformation3) As ReferredDocumentInformation3
        MyBase.Add(obj)
        Return obj
    End Function

    ''' <summary>
    ''' Appends a new empty ReferredDocumentInformation3 and returns it for the caller to fill in.
    ''' </summary>
    Public Overloads Function Add() As ReferredDocumentInformation3
        Return Add(New ReferredDocumentInformation3)
    End Function

    ''' <summary>
    ''' index may be 0 to Count, and Count appends at the end.
    ''' </summary>
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As ReferredDocumentInformation3)
        MyBase.Insert(index, obj)
    End Sub

    Public Overloads Sub Remove(ByVal obj As ReferredDocumentInformation3)
        MyBase.Remove(obj)
    End Sub

End Class
End Namespace
