Imports System.ComponentModel

''' <summary>
''' A BindingList that reports added rows, changed rows and rows about to be removed, so that a
''' bound grid's edits can be saved row by row. No event is raised while EnableEvents is False.
''' </summary>
Public Class ObservableBindingList(Of T)
    Inherits BindingList(Of T)

    Public Class RowEventArgs(Of TRow)
        Inherits EventArgs

        Public ReadOnly Property Row As TRow

        Public Sub New(ByVal tRow As TRow)
            Row = tRow
        End Sub
    End Class

    Public Event RowAdded As EventHandler(Of RowEventArgs(Of T))
    Public Event RowUpdated As EventHandler(Of RowEventArgs(Of T))
    Public Event RowDeleting As EventHandler(Of RowEventArgs(Of T))

    Public Property EnableEvents As Boolean = True

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
        MyBase.InsertItem(index, item)
        If EnableEvents Then
            RaiseEvent RowAdded(Me, New RowEventArgs(Of T)(item))
        End If
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        If EnableEvents Then
            RaiseEvent RowDeleting(Me, New RowEventArgs(Of T)(Me(index)))
        End If
        MyBase.RemoveItem(index)
    End Sub

    Protected Overrides Sub OnListChanged(ByVal e As ListChangedEventArgs)
        ' An ItemChanged with a property descriptor comes from the item's PropertyChanged.
        If EnableEvents AndAlso e.ListChangedType = ListChangedType.ItemChanged AndAlso e.PropertyDescriptor IsNot Nothing Then
            RaiseEvent RowUpdated(Me, New RowEventArgs(Of T)(Me(e.NewIndex)))
        End If
        MyBase.OnListChanged(e)
    End Sub

End Class
