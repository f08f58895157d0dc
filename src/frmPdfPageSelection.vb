' A dialog that lets the user choose which pages of each PDF to process, then turns each PDF entry
' into one entry per chosen page. LoadItems has to be called before the form loads, because the
' Load handler builds the grid from the copied list. Each grid row's Tag points at one of those
' copies, so GetProcessingItems can write the edited selection text back before expanding.
' Apply-to-all writes one selection into every row, and OK or Cancel only set DialogResult and
' close.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows.Forms

Public Class frmPdfPageSelection

    ''' <summary>
    ''' Working copies of the caller's items, filled by LoadItems and referenced by the grid rows
    ''' through their Tag.
    ''' </summary>
    Private _items As New List(Of ProcessingItem)()
    Private _SourceFolder As String = ""

    Public Property SourceFolder() As String
        Get
            Return _SourceFolder
        End Get
        Set(value As String)
            _SourceFolder = value
        End Set
    End Property

    Public Sub LoadItems(items As List(Of ProcessingItem))
        ' Copies the listed properties into new objects. Edits made in the grid therefore never
        ' touch the caller's objects, and a cancelled dialog leaves them as they were.
        _items = items _
            .Select(Function(x) New ProcessingItem() With {
                .FilePath = x.FilePath,
                .FileName = x.FileName,
                .RelativeFolder = x.RelativeFolder,
                .LastWriteTime = x.LastWriteTime,
                .IsPdf = x.IsPdf,
                .PageCount = x.PageCount,
                .SelectedPageIndex = x.SelectedPageIndex,
                .SelectedPageLabel = x.SelectedPageLabel,
                .PageSelectionText = x.PageSelectionText
            }) _
            .ToList()
    End Sub

    ''' <summary>
    ''' Meant to be read after the dialog closes. It pulls each visible row's text back into its
    ''' tagged item and then returns a new, expanded list.
    ''' </summary>
    Public Function GetProcessingItems() As List(Of ProcessingItem)
        For Each row As DataGridViewRow In dgvPdfItems.Rows
            If row.IsNewRow Then Continue For

            Dim item = TryCast(row.Tag, ProcessingItem)
            If item Is Nothing Then Continue For

            ' Convert.ToString turns an empty cell (Nothing) into an empty string. ExpandItems
            ' then treats that empty text as page 1.
            Dim selectionText As String = Convert.ToString(row.Cells("colSelection").Value).Trim()
            item.PageSelectionText = selectionText
        Next

        ' The grid rows hold the same objects as _items. Non-PDF items, which FillGrid does not
        ' show, are returned unchanged in their original order.
        Return ExpandItems(_items)
    End Function

    Private Function ExpandItems(items As List(Of ProcessingItem)) As List(Of ProcessingItem)
        ' Nur die tatsächlich verarbeiteten Seiten übernehmen:
        ' - "alle": alle Seiten der PDF
        ' - Zahl  : genau diese Seite
        Dim result As New List(Of ProcessingItem)()

        For Each item In items
            If Not item.IsPdf Then
                result.Add(item)
                Continue For
            End If

            ' Lowercasing lets "Alle" or "ALL" match. The If guards against selection text that is
            ' Nothing.
            Dim text As String = If(item.PageSelectionText, "").Trim().ToLowerInvariant()

            If text = "alle" OrElse text = "all" Then
                ' Adds one entry per page with zero-based indexes. A PDF with PageCount 0 adds
                ' nothing here.
                For pageIndex As Integer = 0 To item.PageCount - 1
                    result.Add(New ProcessingItem() With {
                        .FilePath = item.FilePath,
                        .FileName = item.FileName,
                        .RelativeFolder = item.RelativeFolder,
                        .LastWriteTime = item.LastWriteTime,
                        .IsPdf = True,
                        .PageCount = item.PageCount,
                        .SelectedPageIndex = pageIndex,
                        .SelectedPageLabel = $"Seite {pageIndex + 1}",
                        .PageSelectionText = "alle"
                    })
                Next
            Else
                Dim pageNo As Integer = 1
                ' On failure TryParse sets pageNo to 0, overwriting the default. The clamp below
                ' then raises it to 1, so "abc" becomes page 1.
                Integer.TryParse(text, pageNo)
                If pageNo < 1 Then pageNo = 1
                ' Example: "7" on a 5-page PDF is clamped to 5, giving index 4 and the label
                ' "Seite 5".
                If pageNo > item.PageCount Then pageNo = item.PageCount

                result.Add(New ProcessingItem() With {
                    .FilePath = item.FilePath,
                    .FileName = item.FileName,
                    .RelativeFolder = item.RelativeFolder,
                    .LastWriteTime = item.LastWriteTime,
                    .IsPdf = True,
                    .PageCount = item.PageCount,
                    .SelectedPageIndex = pageNo - 1,
                    .SelectedPageLabel = $"Seite {pageNo}",
                    .PageSelectionText = pageNo.ToString()
                })
            End If
        Next

        Return result
    End Function

    Private Sub frmPdfPageSelection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The first-page option is the default. Page numbers up to 999 can be picked because
        ' ExpandItems clamps them to each file's page count.
        rbFirstPage.Checked = True
        nudPageNumber.Minimum = 1
        nudPageNumber.Maximum = 999

        SetupGrid()
        FillGrid()
    End Sub

    Private Sub SetupGrid()
        ' Columns are built by hand. FillGrid passes its cell values in this same column order.
        dgvPdfItems.AutoGenerateColumns = False
        dgvPdfItems.Columns.Clear()

        Dim colFile As New DataGridViewTextBoxColumn() With {
            .Name = "colFile",
            .HeaderText = "Datei",
            .DataPropertyName = "",
            .ReadOnly = True,
            .Width = 220
        }

        Dim colFolder As New DataGridViewTextBoxColumn() With {
            .Name = "colFolder",
            .HeaderText = "Unterordner",
            .ReadOnly = True,
            .Width = 160
        }

        Dim colDate As New DataGridViewTextBoxColumn() With {
            .Name = "colDate",
            .HeaderText = "Geändert",
            .ReadOnly = True,
            .Width = 130
        }

        Dim colPages As New DataGridViewTextBoxColumn() With {
            .Name = "colPages",
            .HeaderText = "Seiten",
            .ReadOnly = True,
            .Width = 70
        }

        Dim colSelection As New DataGridViewTextBoxColumn() With {
            .Name = "colSelection",
            .HeaderText = "Verarbeitung",
            .ReadOnly = False,
            .Width = 100
        }

        ' This order must match the order of values passed to Rows.Add in FillGrid.
        dgvPdfItems.Columns.Add(colFile)
        dgvPdfItems.Columns.Add(colFolder)
        dgvPdfItems.Columns.Add(colDate)
        dgvPdfItems.Columns.Add(colPages)
        dgvPdfItems.Columns.Add(colSelection)
    End Sub

    Private Sub FillGrid()
        dgvPdfItems.Rows.Clear()

        ' Only PDFs get rows. Non-PDF items stay in _items and pass through ExpandItems unchanged.
        For Each item In _items.Where(Function(x) x.IsPdf)
            Dim rowIndex As Integer = dgvPdfItems.Rows.Add(
                item.FileName,
                item.RelativeFolder,
                item.LastWriteTime.ToString("yyyy-MM-dd HH:mm"),
                item.PageCount.ToString(),
                item.PageSelectionText
            )

            ' GetProcessingItems finds the item to update through this Tag.
            dgvPdfItems.Rows(rowIndex).Tag = item
        Next
    End Sub

    Private Sub btnApplyToAll_Click(sender As Object, e As EventArgs) Handles btnApplyToAll.Click
        Dim selectionText As String = "1"

        If rbAllPages.Checked Then
            selectionText = "alle"
        ElseIf rbSpecificPage.Checked Then
            ' The chosen number is written as text and parsed later by ExpandItems.
            selectionText = nudPageNumber.Value.ToString()
        Else
            selectionText = "1"
        End If

        ' This only changes cell text. Items are updated when GetProcessingItems reads the cells.
        For Each row As DataGridViewRow In dgvPdfItems.Rows
            If row.IsNewRow Then Continue For
            row.Cells("colSelection").Value = selectionText
        Next
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Closing returns control to the caller, which decides from DialogResult whether to call
        ' GetProcessingItems.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
