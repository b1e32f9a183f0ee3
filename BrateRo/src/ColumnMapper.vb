''' <summary>
''' A Windows Forms control that lets the user pair source column names with destination column
''' names and keeps the pairs in a private list. AddMapping keeps the pairing one-to-one: before
''' adding a pair, it drops any existing pair that uses the same destination or the same source.
''' Assigning either column list rebinds its ListBox and clears every mapping. Both ListBoxes are
''' drawn by this code. The source list shades and bolds every mapped source. The destination list
''' shades only the destination paired with the currently selected source, so a change of source
''' selection repaints it. Every change to the mappings raises ColumnMatchesChanged with the new
''' count and then repaints both lists.
''' </summary>
<System.ComponentModel.DefaultEvent("ColumnMatchesChanged")> _
Public Class ColumnMapper

    ' Constants
    Private Const MAPPED_COLUMN_BACK_COLOR As Int32 = -3092272  ' RGB(208, 208, 208)

#Region " Public Classes "

    ''' <summary>
    ''' One source-to-destination pair. AddMapping ensures that no two entries share a source or
    ''' share a destination.
    ''' </summary>
    Public Class MappingEntry
        Public Property SourceColumn As String
        Public Property DestColumn As String

        Public Sub New(ByVal strSourceColumn As String, ByVal strDestColumn As String)
            SourceColumn = strSourceColumn
            DestColumn = strDestColumn
        End Sub
    End Class

    ''' <summary>
    ''' Carries the number of mappings that remain after the change.
    ''' </summary>
    Public Class ColumnMatchesChangedEventArgs
        Inherits EventArgs

        Public ReadOnly Property MatchCount As Integer

        Public Sub New(ByVal intMatchCount As Integer)
            MatchCount = intMatchCount
        End Sub
    End Class

#End Region

#Region " Public Events "

    ''' <summary>
    ''' Raised by AddMapping, RemoveMapping and ClearMapping, even when nothing was actually
    ''' removed. Setting either column list also raises it, through ClearMapping.
    ''' </summary>
    Public Event ColumnMatchesChanged(ByVal sender As Object, ByVal e As ColumnMatchesChangedEventArgs)

#End Region


#Region " Public Properties "

    ''' <summary>
    ''' Assigning a list, even the same one again, discards every existing mapping and raises
    ''' ColumnMatchesChanged with a count of 0.
    ''' </summary>
    Public Property SourceColumns As List(Of String)
        Get
            Return m_lstSourceColumns
        End Get

        Set(ByVal value As List(Of String))
            m_lstSourceColumns = value

            lbSourceColumns.DataSource = m_lstSourceColumns

            ClearMapping()
        End Set
    End Property
    Private m_lstSourceColumns As List(Of String)

    Public Property DestColumns As List(Of String)
        Get
            Return m_lstDestColumns
        End Get

        Set(ByVal value As List(Of String))
            m_lstDestColumns = value

            lbDestColumn.DataSource = m_lstDestColumns

            ClearMapping()
        End Set
    End Property
    Private m_lstDestColumns As List(Of String)

    ''' <summary>
    ''' Nothing when no source item is selected. Both button handlers depend on that.
    ''' </summary>
    Private ReadOnly Property SelectedSourceColumn As String
        Get
            Return lbSourceColumns.SelectedItem
        End Get
    End Property

    Private ReadOnly Property SelectedDestColumn As String
        Get
            Return lbDestColumn.SelectedItem
        End Get
    End Property

    ''' <summary>
    ''' The destination paired with the selected source, or Nothing when there is no selection or no
    ''' pair. The destination list's DrawItem reads this to choose which row to highlight.
    ''' </summary>
    Private ReadOnly Property MatchedDestColumn As String
        Get
            If lbSourceColumns.SelectedItem IsNot Nothing Then
                Dim strDestColumn As String
                Dim lme As MappingEntry

                lme = GetMappingFromSource(lbSourceColumns.SelectedItem)
                If lme IsNot Nothing Then
                    strDestColumn = lme.DestColumn
                Else
                    strDestColumn = Nothing
                End If

                Return strDestColumn
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns a new array, so later edits to the mapping list don't change it. The MappingEntry
    ''' objects in it are shared, not copied.
    ''' </summary>
    Public Function GetMappings() As MappingEntry()
        Return m_lstMappings.ToArray
    End Function

#End Region

#Region " Constructors "

    Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region " Private Event Handlers "

    ''' <summary>
    ''' Every row paints its own background. A selected row therefore shows no system highlight and
    ''' is marked only by the focus rectangle below.
    ''' </summary>
    Private Sub lbSourceColumns_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lbSourceColumns.DrawItem
        Dim lb As ListBox = sender

        ' The index is -1 when the list is empty but still needs a focus draw, and there is no
        ' item to read then.
        If e.Index < 0 Then Exit Sub

        ' Draw the background of the ListBox control for each item.
        Dim strText As String = lb.Items(e.Index)
        If SourceHasMapping(strText) = True Then
            Using bshBackColor As New SolidBrush(Color.FromArgb(MAPPED_COLUMN_BACK_COLOR))
                e.Graphics.FillRectangle(bshBackColor, e.Bounds)
            End Using
            ' The bold font is created and disposed for each mapped row.
            Using bshForeColor As New SolidBrush(lb.ForeColor), fntBold As New Font(lb.Font, FontStyle.Bold)
                e.Graphics.DrawString(strText, fntBold, bshForeColor, e.Bounds.Left, e.Bounds.Top)
            End Using
        Else
            Using bshBackColor As New SolidBrush(lb.BackColor)
                e.Graphics.FillRectangle(bshBackColor, e.Bounds)
            End Using
            Using bshForeColor As New SolidBrush(lb.ForeColor)
                e.Graphics.DrawString(strText, lb.Font, bshForeColor, e.Bounds.Left, e.Bounds.Top)
            End Using
        End If

        ' If the item is selected, draw a focus rectangle around it.
        If ((e.State And DrawItemState.Selected) = DrawItemState.Selected) Then
            ControlPaint.DrawFocusRectangle(e.Graphics, e.Bounds)
        End If
    End Sub

    ''' <summary>
    ''' The highlight here depends on the other list's selection, not on this row's own mapping
    ''' state.
    ''' </summary>
    Private Sub lbDestColumn_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lbDestColumn.DrawItem
        Dim lb As ListBox = sender

        If e.Index < 0 Then Exit Sub

        ' Draw the background of the ListBox control for each item.
        Dim strText As String = lb.Items(e.Index)
        ' Each read scans the mapping list, so it is read once per row.
        Dim strMatchedDest As String = MatchedDestColumn

        ' With the pair ("Name","FullName") and "Name" selected in the source list, only the
        ' "FullName" row is shaded and bold. Every other destination row draws plainly.
        If strMatchedDest IsNot Nothing AndAlso strText = strMatchedDest Then
            Using bshBackColor As New SolidBrush(Color.FromArgb(MAPPED_COLUMN_BACK_COLOR))
                e.Graphics.FillRectangle(bshBackColor, e.Bounds)
            End Using
            Using bshForeColor As New SolidBrush(lb.ForeColor), fntBold As New Font(lb.Font, FontStyle.Bold)
                e.Graphics.DrawString(strText, fntBold, bshForeColor, e.Bounds.Left, e.Bounds.Top)
            End Using
        Else
            Using bshBackColor As New SolidBrush(lb.BackColor)
                e.Graphics.FillRectangle(bshBackColor, e.Bounds)
            End Using
            Using bshForeColor As New SolidBrush(lb.ForeColor)
                e.Graphics.DrawString(strText, lb.Font, bshForeColor, e.Bounds.Left, e.Bounds.Top)
            End Using
        End If


        ' If the item is selected, draw a focus rectangle around it.
        If ((e.State And DrawItemState.Selected) = DrawItemState.Selected) Then
            ControlPaint.DrawFocusRectangle(e.Graphics, e.Bounds)
        End If
    End Sub

    ''' <summary>
    ''' AddMapping replaces any pair that conflicts with the new one, so this can silently unpair
    ''' other columns.
    ''' </summary>
    Private Sub butAssociate_Click(sender As Object, e As EventArgs) Handles butAssociate.Click
        If SelectedSourceColumn IsNot Nothing AndAlso SelectedDestColumn IsNot Nothing Then
            AddMapping(SelectedSourceColumn, SelectedDestColumn)
        End If
    End Sub

    Private Sub butDisassociate_Click(sender As Object, e As EventArgs) Handles butDisassociate.Click
        If SelectedSourceColumn IsNot Nothing Then
            RemoveMapping(SelectedSourceColumn)
        End If
    End Sub

    ''' <summary>
    ''' Refresh forces an immediate repaint of the destination list, because its highlighted row
    ''' follows the selected source.
    ''' </summary>
    Private Sub lbSourceColumns_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbSourceColumns.SelectedIndexChanged
        lbDestColumn.Refresh()
        butAssociate.Enabled = (SelectedSourceColumn IsNot Nothing AndAlso SelectedDestColumn IsNot Nothing)
        butDisassociate.Enabled = (SelectedSourceColumn IsNot Nothing)
    End Sub

    ''' <summary>
    ''' The destination highlight doesn't depend on this selection, so only the button state needs
    ''' updating.
    ''' </summary>
    Private Sub lbDestColumn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbDestColumn.SelectedIndexChanged
        butAssociate.Enabled = (SelectedSourceColumn IsNot Nothing AndAlso SelectedDestColumn IsNot Nothing)
    End Sub

#End Region

#Region " Private Functions "

    ''' <summary>
    ''' Returns the first match. AddMapping keeps sources unique, so there is at most one.
    ''' </summary>
    Private Function GetMappingFromSource(ByVal strSource As String) As MappingEntry
        For Each lme As MappingEntry In m_lstMappings
            If lme.SourceColumn = strSource Then
                Return lme
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Public and unchecked: the names don't have to appear in either list. Example: with (A,X) and
    ''' (B,Y) stored, AddMapping("A","Y") removes (B,Y) for its destination, then (A,X) for its
    ''' source, and leaves only (A,Y). Matches are gathered first and removed afterwards, because
    ''' removing items inside a For Each over the same List throws.
    ''' </summary>
    Public Sub AddMapping(ByVal strSource As String, ByVal strDest As String)
        Dim lstRemoveEntry As New List(Of MappingEntry)

        For Each lme As MappingEntry In m_lstMappings
            If lme.DestColumn = strDest Then
                lstRemoveEntry.Add(lme)
            End If
        Next
        For Each lme As MappingEntry In lstRemoveEntry
            m_lstMappings.Remove(lme)
        Next
        lstRemoveEntry.Clear()

        For Each lme As MappingEntry In m_lstMappings
            If lme.SourceColumn = strSource Then
                lstRemoveEntry.Add(lme)
            End If
        Next
        For Each lme As MappingEntry In lstRemoveEntry
            m_lstMappings.Remove(lme)
        Next
        lstRemoveEntry.Clear()

        m_lstMappings.Add(New MappingEntry(strSource, strDest))

        ' The event fires before the lists are invalidated, so handlers run before the new
        ' highlighting is painted.
        RaiseEvent ColumnMatchesChanged(Me, New ColumnMatchesChangedEventArgs(m_lstMappings.Count))

        lbSourceColumns.Invalidate()
        lbDestColumn.Invalidate()
    End Sub

    ''' <summary>
    ''' Removes every pair with this source. If there is none, the event still fires with an
    ''' unchanged count.
    ''' </summary>
    Public Sub RemoveMapping(ByVal strSource As String)
        Dim lstRemoveEntry As New List(Of MappingEntry)

        For Each lme As MappingEntry In m_lstMappings
            If lme.SourceColumn = strSource Then
                lstRemoveEntry.Add(lme)
            End If
        Next
        For Each lme As MappingEntry In lstRemoveEntry
            m_lstMappings.Remove(lme)
        Next

        RaiseEvent ColumnMatchesChanged(Me, New ColumnMatchesChangedEventArgs(m_lstMappings.Count))

        lbSourceColumns.Invalidate()
        lbDestColumn.Invalidate()
    End Sub

    ''' <summary>
    ''' Called from both column-list setters, which can happen before a form shows the control.
    ''' </summary>
    Public Sub ClearMapping()
        m_lstMappings.Clear()
        RaiseEvent ColumnMatchesChanged(Me, New ColumnMatchesChangedEventArgs(m_lstMappings.Count))

        lbSourceColumns.Invalidate()
        lbDestColumn.Invalidate()
    End Sub

    ''' <summary>
    ''' Linear scan that the source list's DrawItem runs once for each row painted.
    ''' </summary>
    Private Function SourceHasMapping(ByVal strSource As String) As Boolean
        For Each lme As MappingEntry In m_lstMappings
            If lme.SourceColumn = strSource Then Return True
        Next

        Return False
    End Function

#End Region


    ''' <summary>
    ''' Created at declaration, so the list exists before InitializeComponent runs and before any
    ''' column-list setter calls ClearMapping.
    ''' </summary>
    Private m_lstMappings As New List(Of MappingEntry)


End Class
