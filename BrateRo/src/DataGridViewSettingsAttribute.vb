Imports System.Windows.Forms
Imports System.Reflection

''' <summary>
''' Specifies options to apply to a <see cref="DataGridView"/> which is data-bound to
''' a specific <see cref="Type"/>.
''' </summary>
Public Class DataGridViewSettingsAttribute
    Inherits Attribute

    ''' <summary>
    ''' The title which should be assigned to the column.
    ''' </summary>
    Public Property Title As String

    ''' <summary>
    ''' The format to apply.
    ''' </summary>
    Public Property Format As String

    ''' <summary>
    ''' The content alignment which should be applied to the column.
    ''' </summary>
    Public Property Alignment As DataGridViewContentAlignment = DataGridViewContentAlignment.NotSet

    ''' <summary>
    ''' The auto-size mode which should be applied to the column.
    ''' </summary>
    Public Property AutoSizeMode As DataGridViewAutoSizeColumnMode = DataGridViewAutoSizeColumnMode.NotSet

    ''' <summary>
    ''' A fixed width to apply to the column expressed in pixels.
    ''' </summary>
    Public Property Width As Integer = -1

    ''' <summary>
    ''' Columns are matched to public instance properties of TDataType by DataPropertyName. Call
    ''' this once the grid's columns exist. Every column is made not sortable, including columns
    ''' without the attribute.
    ''' </summary>
    Public Shared Sub Apply(Of TDataType)(dgvView As DataGridView)
        Dim dicSettings As New Dictionary(Of String, DataGridViewSettingsAttribute)
        Dim dgsaCurrent As DataGridViewSettingsAttribute

        For Each piCurrent As PropertyInfo In GetType(TDataType).GetProperties(BindingFlags.Instance Or BindingFlags.Public)
            dgsaCurrent = piCurrent.GetCustomAttribute(Of DataGridViewSettingsAttribute)()
            If dgsaCurrent IsNot Nothing Then
                dicSettings.Add(piCurrent.Name, dgsaCurrent)
            End If
        Next piCurrent

        For Each colCurrent As DataGridViewColumn In dgvView.Columns
            If dicSettings.ContainsKey(colCurrent.DataPropertyName) Then
                dgsaCurrent = dicSettings(colCurrent.DataPropertyName)

                If Not String.IsNullOrEmpty(dgsaCurrent.Title) Then
                    colCurrent.HeaderText = dgsaCurrent.Title
                End If
                If Not String.IsNullOrEmpty(dgsaCurrent.Format) Then
                    colCurrent.DefaultCellStyle.Format = dgsaCurrent.Format
                End If

                If dgsaCurrent.Alignment <> DataGridViewContentAlignment.NotSet Then
                    colCurrent.DefaultCellStyle.Alignment = dgsaCurrent.Alignment
                    colCurrent.HeaderCell.Style.Alignment = dgsaCurrent.Alignment
                End If

                If dgsaCurrent.AutoSizeMode <> DataGridViewAutoSizeColumnMode.NotSet Then
                    colCurrent.AutoSizeMode = dgsaCurrent.AutoSizeMode
                End If

                ' A fixed width of 0 or more overrides AutoSizeMode. Auto-sizing is switched off
                ' first, because an auto-sized column would replace the assigned width.
                If dgsaCurrent.Width >= 0 Then
                    colCurrent.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    colCurrent.Width = dgsaCurrent.Width
                End If
            End If

            ' This applies to every column, not only those with settings.
            colCurrent.SortMode = DataGridViewColumnSortMode.NotSortable
        Next colCurrent
    End Sub
End Class
