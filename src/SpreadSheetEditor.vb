' A Windows Forms dialog that lets the user create or edit a DataTable in a grid, pick a title-row
' mode, a font name and a text height, and export the table as CSV. One constructor edits the
' caller's table in place and keeps a copy to restore on any close but OK; the other builds a new
' table with the given number of blank columns and rows. Both fill the font list, set the height
' box, whose TextChanged handler stores the height, and then bind the grid through
' InitializeDataGridView. The buttons change TableContent directly and the bound grid follows.
' After closing, callers read TableContent, TitleRowMode, DisplayFontName and DisplayFontHeight.
Imports SelteRenCommons_Table_RH6.SelteRen
Imports SelteRenCommons_License
Imports System.IO
Imports System.Text

Public Class SpreadSheetEditor
    Public Enum SpreadSheetEditorMode
        Creation
        Edition
    End Enum
    Public ReadOnly Property DisplayFontName As String = "Arial"

    Public ReadOnly Property DisplayFontHeight As Double = 10

    Private _doc As Rhino.RhinoDoc = Nothing

    Private _givenContent As DataTable = Nothing

    Public Property TableMode As SpreadSheetEditorMode = SpreadSheetEditorMode.Edition

    Public Property TableContent As DataTable = New DataTable
    ''' <summary>
    ''' The combo box's SelectedIndex is returned as the enum value, so the order of its items must
    ''' match the enum's values; the constructors set the index from the enum in the same way.
    ''' </summary>
    Public ReadOnly Property TitleRowMode As RhinoTable.TableClass.TitleRowOpt
        Get
            Return ComboBoxTitleMode.SelectedIndex
        End Get
    End Property
    ''' <summary>
    ''' Falls back to the active Rhino document when none was passed in, and caches it on first
    ''' read.
    ''' </summary>
    Private ReadOnly Property Doc As Rhino.RhinoDoc
        Get
            If _doc Is Nothing Then
                _doc = Rhino.RhinoDoc.ActiveDoc
            End If
            Return _doc
        End Get
    End Property

    Public Sub New(ByVal DT As DataTable, Optional DisplayFontName As String = "Arial", Optional doc As Rhino.RhinoDoc = Nothing, Optional TextHeight As Double = 10, Optional TitleRowMode As RhinoTable.TableClass.TitleRowOpt = RhinoTable.TableClass.TitleRowOpt.Hidden)
        InitializeComponent()
        Me._doc = doc
        Me._TableMode = SpreadSheetEditorMode.Edition
        ' The caller's table is edited in place; the copy kept here puts it back on Cancel.
        Me._TableContent = DT
        Me._givenContent = DT.Copy()
        Me.ComboBoxTitleMode.SelectedIndex = TitleRowMode
        ComboBoxFont.Items.AddRange(RhinoTable.TableTools.GetWindowsFontNames.ToArray)
        Try
            ' A name that is not in the list leaves SelectedIndex at -1, so the first font is
            ' chosen instead.
            ComboBoxFont.SelectedItem = DisplayFontName
            If ComboBoxFont.SelectedIndex < 0 Then ComboBoxFont.SelectedIndex = 0
        Catch ex As Exception
            ComboBoxFont.SelectedIndex = 0
        End Try
        ' Setting Text raises TextBoxHeight_TextChanged, which is what stores the height in
        ' DisplayFontHeight. Both sides use the current culture's number format.
        TextBoxHeight.Text = TextHeight
        TextBoxTitle.Text = TableContent.TableName
        InitializeDataGridView()
    End Sub

    Public Sub New(Optional columnCount As Integer = 3, Optional rowCount As Integer = 3, Optional DisplayFontName As String = "Arial", Optional doc As Rhino.RhinoDoc = Nothing, Optional TableName As String = "Table", Optional TextHeight As Double = 8, Optional TitleRowMode As RhinoTable.TableClass.TitleRowOpt = RhinoTable.TableClass.TitleRowOpt.Hidden)
        ' This call is required by the designer.
        InitializeComponent()
        Me._doc = doc

        Me._TableMode = SpreadSheetEditorMode.Creation
        Me.ComboBoxTitleMode.SelectedIndex = TitleRowMode
        ComboBoxFont.Items.AddRange(RhinoTable.TableTools.GetWindowsFontNames.ToArray)
        Try
            ComboBoxFont.SelectedItem = DisplayFontName
            If ComboBoxFont.SelectedIndex < 0 Then ComboBoxFont.SelectedIndex = 0
        Catch ex As Exception
            ComboBoxFont.SelectedIndex = 0
        End Try
        TextBoxHeight.Text = TextHeight
        ' Columns added without a name get the DataTable default names, so 3 columns and 3 rows
        ' give Column1 to Column3 and three empty rows.
        Me.TableContent = New DataTable(TableName)
        For i = 0 To columnCount - 1
            Me._TableContent.Columns.Add()
        Next
        For i = 0 To rowCount - 1
            Me._TableContent.Rows.Add()
        Next
        ' Setting the text raises TextBoxTitle_TextChanged, which writes the same name back to the
        ' table.
        TextBoxTitle.Text = TableContent.TableName
        InitializeDataGridView()

    End Sub

    Private Sub InitializeDataGridView()
        With Me.MyDataGridView
            .DataSource = TableContent
            .Font = New Drawing.Font(DisplayFontName, 12)
            .RowsDefaultCellStyle.BackColor = Drawing.Color.White
            ' Rows can only be added with the Add Row button, which inserts them through
            ' TableContent.
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = True
            .RowsDefaultCellStyle = New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleCenter}
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = Drawing.Color.DarkGray
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = False
        End With
    End Sub
    Private Sub ButtonAddRow_Click(sender As Object, e As EventArgs) Handles ButtonAddRow.Click
        If MyDataGridView.SelectedCells.Count = 1 Then
            ' The new row goes at the selected row's index, above it: with a cell in row 2
            ' selected, the blank row becomes row 2 and the old row 2 becomes row 3. With no
            ' selection the row is appended.
            TableContent.Rows.InsertAt(TableContent.NewRow, MyDataGridView.SelectedCells.Item(0).RowIndex)
        Else
            TableContent.Rows.Add()
        End If
    End Sub

    Private Sub ButtonRemoveRow_Click(sender As Object, e As EventArgs) Handles ButtonRemoveRow.Click
        If MyDataGridView.SelectedCells.Count = 1 Then
            ' Removes the row that holds the selected cell. With no selection the last row goes,
            ' and an empty table is left as it is.
            TableContent.Rows.RemoveAt(MyDataGridView.SelectedCells.Item(0).RowIndex)
        ElseIf TableContent.Rows.Count > 0 Then
            TableContent.Rows.RemoveAt(TableContent.Rows.Count - 1)
        End If
    End Sub

    Private Sub ButtonAddColumn_Click(sender As Object, e As EventArgs) Handles ButtonAddColumn.Click
        If MyDataGridView.SelectedCells.Count = 1 Then
            Dim colIndex As Integer = MyDataGridView.SelectedCells.Item(0).ColumnIndex
            ' The grid is unbound while the new column, first added at the end, is moved to the
            ' selected index, so that on rebinding the grid builds its columns in the table's new
            ' order. With three columns and column 1 selected, the new column takes index 1 and
            ' the old columns 1 and 2 move to 2 and 3.
            MyDataGridView.DataSource = Nothing
            TableContent.Columns.Add.SetOrdinal(colIndex)
            MyDataGridView.DataSource = TableContent
        Else
            TableContent.Columns.Add()
        End If
    End Sub

    Private Sub ButtonRemoveColumn_Click(sender As Object, e As EventArgs) Handles ButtonRemoveColumn.Click
        If MyDataGridView.SelectedCells.Count = 1 Then
            ' Same choice as for rows: the selected column, otherwise the last one, and nothing
            ' when there are no columns.
            TableContent.Columns.RemoveAt(MyDataGridView.SelectedCells.Item(0).ColumnIndex)
        ElseIf TableContent.Columns.Count > 0 Then
            TableContent.Columns.RemoveAt(TableContent.Columns.Count - 1)
        End If
    End Sub

    Private Sub SpreadSheetEditor_FormClosing(sender As Object, e As EventArgs) Handles MyBase.FormClosing
        ' This commits a cell still being edited into TableContent before the caller reads it.
        ' FormClosing runs for OK, Cancel and the window's close box; all but OK put the caller's
        ' table back as it was given.
        MyDataGridView.EndEdit()
        ' In creation mode no copy is kept, so a cancelled new table is not restored.
        If Me.DialogResult <> DialogResult.OK AndAlso _givenContent IsNot Nothing Then
            ' Reset drops every row and column, and Merge then brings back the schema and data of
            ' the copy. The name is set separately so that a title typed in TextBoxTitle is undone
            ' as well.
            TableContent.Reset()
            TableContent.Merge(_givenContent)
            TableContent.TableName = _givenContent.TableName
        End If
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonExport_Click(sender As Object, e As EventArgs) Handles ButtonExport.Click
        ' The default name is the document's file name with ".3dm" removed plus "_Table", saved in
        ' the document's folder. "Part.3dm" gives "Part_Table.csv". Without a saved document it is
        ' "UnsavedDoc_Table" in My Documents.
        Dim documentName As String = "UnsavedDoc"
        Dim saveFolder As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        If Not String.IsNullOrEmpty(Doc.Path) Then
            saveFolder = New FileInfo(Doc.Path).DirectoryName
        End If
        If Not String.IsNullOrEmpty(Doc.Name) Then
            documentName = New FileInfo(Doc.Name).Name.Replace(".3dm", "")
        End If
        documentName &= "_Table"
        Dim saveFileDialog1 As New SaveFileDialog With {
                    .DefaultExt = "csv",
                    .FilterIndex = 0,
                    .Filter = "csv file (*.csv)|*.csv",
                    .Title = "Select Save Path",
                    .InitialDirectory = saveFolder,
                    .CheckFileExists = False,
                    .AddExtension = True,
                    .FileName = documentName,
                    .CheckPathExists = True
                }
        If saveFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            ' The table is written with ";" as separator and UTF-8 encoding, and any existing file
            ' is replaced.
            File.WriteAllText(saveFileDialog1.FileName, SelteRen.DatasetConverters.DataTableToCsv(TableContent, ";", False, False), Encoding.UTF8)
        End If
        saveFileDialog1.Dispose()
    End Sub

    Private Sub TextBoxTitle_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTitle.TextChanged
        ' The name follows every keystroke, so TableContent always carries the title shown.
        TableContent.TableName = TextBoxTitle.Text
    End Sub


    Private Sub ComboBoxFont_TextChanged(sender As Object, e As EventArgs) Handles ComboBoxFont.TextChanged
        ' The grid always shows text at size 12. The chosen height is only stored, not displayed.
        ' Text that is no listed font, such as a name being typed, changes nothing.
        If Not ComboBoxFont.Items.Contains(ComboBoxFont.Text) Then Return
        MyDataGridView.Font = New Drawing.Font(ComboBoxFont.Text, 12)
        _DisplayFontName = ComboBoxFont.Text
    End Sub

    Private Sub TextBoxHeight_TextChanged(sender As Object, e As EventArgs) Handles TextBoxHeight.TextChanged
        Dim height As Double
        ' Parsing uses the current culture with thousands separators allowed, so in a culture with
        ' a decimal point "2,5" is read as 25. On failure the last valid height is kept and the
        ' text turns red.
        If Double.TryParse(TextBoxHeight.Text, height) Then
            _DisplayFontHeight = height
            TextBoxHeight.ForeColor = Drawing.Color.Black
        Else
            TextBoxHeight.ForeColor = Drawing.Color.Red
        End If
    End Sub

End Class
