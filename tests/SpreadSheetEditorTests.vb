Imports System.Data
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports SelteRenCommons_Table_RH6.SelteRen.RhinoTable
Imports Xunit

Public Class SpreadSheetEditorTests
    ''' <summary>
    ''' Shows the editor without blocking, so each test can drive its controls and read them back
    ''' while it stays open.
    ''' </summary>
    Private Shared Function Shown(editor As Global.Table.SpreadSheetEditor) As Global.Table.SpreadSheetEditor
        editor.Show()
        Return editor
    End Function

    ''' <summary>
    ''' Each row becomes its cells joined by ";", so a blank cell shows as two separators side by
    ''' side: a blank three-column row reads ";;".
    ''' </summary>
    Private Shared Function Cells(table As DataTable) As String()
        Return table.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(";", r.ItemArray)).ToArray()
    End Function

    ''' <summary>
    ''' Always three columns and the name "Parts", which the Cancel case expects to get back. A row
    ''' with fewer than three parts leaves the last cells empty.
    ''' </summary>
    Private Shared Function Table(ParamArray rows As String()) As DataTable
        Dim data As New DataTable("Parts")
        data.Columns.Add() : data.Columns.Add() : data.Columns.Add()
        For Each r In rows
            data.Rows.Add(r.Split(";"c))
        Next
        Return data
    End Function

    <Fact>
    Public Sub ANewTableIsABlankGridOfTheGivenSize()
        Using editor = Shown(New Global.Table.SpreadSheetEditor(4, 2, "Arial", NewDrawing(), "Bolts", 5, TableClass.TitleRowOpt.LastRow))
            Assert.Equal(4, editor.MyDataGridView.ColumnCount)
            Assert.Equal(2, editor.MyDataGridView.RowCount)
            ' Four columns make each blank row three separators.
            Assert.Equal({";;;", ";;;"}, Cells(editor.TableContent))
            Assert.Equal("Bolts", editor.TextBoxTitle.Text)
            Assert.Equal(TableClass.TitleRowOpt.LastRow, editor.TitleRowMode)
            Assert.Equal(5.0, editor.DisplayFontHeight)
        End Using
    End Sub

    <Fact>
    Public Sub AnExistingTableIsEditedInPlace()
        Dim data = Table("a;b;c")
        Using editor = Shown(New Global.Table.SpreadSheetEditor(data, "Arial", NewDrawing(), 3, TableClass.TitleRowOpt.FirstRow))
            ' The indexer takes column, then row, so this is "b". The asserts then read the
            ' caller's own table, which the grid and the title box change directly.
            editor.MyDataGridView(1, 0).Value = "x"
            editor.TextBoxTitle.Text = "Nuts"
            Assert.Equal({"a;x;c"}, Cells(data))
            Assert.Equal("Nuts", data.TableName)
            Assert.Equal(TableClass.TitleRowOpt.FirstRow, editor.TitleRowMode)
        End Using
    End Sub

    <Fact>
    Public Sub RowsAndColumnsAreAddedAndRemovedAtTheSelectedCellOrAtTheEnd()
        Dim data = Table("a;b;c", "d;e;f")
        Using editor = Shown(New Global.Table.SpreadSheetEditor(data, doc:=NewDrawing()))
            Dim grid = editor.MyDataGridView
            ' With no cell selected, each add goes at the end: one blank row and one blank column.
            ' Each remove below then takes the last one.
            For Each button In {editor.ButtonAddRow, editor.ButtonAddColumn}
                grid.ClearSelection()
                button.PerformClick()
            Next
            Assert.Equal({"a;b;c;", "d;e;f;", ";;;"}, Cells(data))
            For Each button In {editor.ButtonRemoveRow, editor.ButtonRemoveColumn}
                grid.ClearSelection()
                button.PerformClick()
            Next
            Assert.Equal({"a;b;c", "d;e;f"}, Cells(data))

            ' Cell (1,1) is column 1, row 1. The new row goes in at row 1 and pushes "d;e;f" down,
            ' and the new column then goes in at column 1. Column 2 is "b" by then, and row 1 is
            ' the blank row, so both removes leave "a;;c" and "d;;f".
            grid.CurrentCell = grid(1, 1)
            editor.ButtonAddRow.PerformClick()
            Assert.Equal({"a;b;c", ";;", "d;e;f"}, Cells(data))
            grid.CurrentCell = grid(1, 1)
            editor.ButtonAddColumn.PerformClick()
            Assert.Equal({"a;;b;c", ";;;", "d;;e;f"}, Cells(data))
            grid.CurrentCell = grid(2, 2)
            editor.ButtonRemoveColumn.PerformClick()
            grid.CurrentCell = grid(0, 1)
            editor.ButtonRemoveRow.PerformClick()
            Assert.Equal({"a;;c", "d;;f"}, Cells(data))
        End Using
        Using editor = Shown(New Global.Table.SpreadSheetEditor(0, 0, doc:=NewDrawing()))
            ' On an empty grid both removes do nothing, and the table still has no columns.
            editor.ButtonRemoveRow.PerformClick()
            editor.ButtonRemoveColumn.PerformClick()
            Assert.Equal(0, editor.TableContent.Columns.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TitleModeFontAndTextHeightAreReadBack()
        Using editor = Shown(New Global.Table.SpreadSheetEditor(doc:=NewDrawing()))
            ' The combo lists Hidden, Below, Above, so index 1 is LastRow.
            editor.ComboBoxTitleMode.SelectedIndex = 1
            Assert.Equal(TableClass.TitleRowOpt.LastRow, editor.TitleRowMode)

            Dim fonts = FontFamily.Families.Select(Function(f) f.Name).ToArray()
            Assert.Equal(fonts, editor.ComboBoxFont.Items.Cast(Of String)())
            editor.ComboBoxFont.SelectedItem = fonts.Last()
            Assert.Equal(fonts.Last(), editor.DisplayFontName)
            Assert.Equal(fonts.Last(), editor.MyDataGridView.Font.Name)

            ' The number is written in the current culture. The next, unreadable text keeps 2.5 as
            ' the height and only turns the box red.
            editor.TextBoxHeight.Text = (2.5).ToString()
            editor.TextBoxHeight.Text = "tall"
            Assert.Equal(2.5, editor.DisplayFontHeight)
            Assert.Equal(Color.Red, editor.TextBoxHeight.ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub ExportSavesTheCellsInTheDrawingsFolder()
        Dim doc = NewDrawing()
        ' A second drawing becomes the active one, so the export must use the drawing passed to
        ' the editor. The file is named after "plan".
        NewDrawing()
        Dim saved = Path.Combine(Path.GetDirectoryName(doc.Path), "plan_Table.csv")
        Using editor = Shown(New Global.Table.SpreadSheetEditor(Table("a;b;c", "d;e;f"), doc:=doc)), accept As New Timer With {.Interval = 500}
            ' The save dialog is modal: its default button is pressed once it is open.
            AddHandler accept.Tick, Sub()
                                         accept.Stop()
                                         ' A Windows Forms timer ticks through the message loop
                                         ' that the modal dialog runs, so this handler runs while
                                         ' the dialog is open.
                                         Application.OpenForms.Cast(Of Form)().Last().AcceptButton.PerformClick()
                                     End Sub
            accept.Start()
            editor.ButtonExport.PerformClick()
        End Using
        ' The file is a UTF-8 byte order mark, then the rows joined by newlines, with no newline
        ' at the end.
        Assert.Equal(New UTF8Encoding(True).GetPreamble().Concat(Encoding.UTF8.GetBytes("a;b;c" & Environment.NewLine & "d;e;f")), File.ReadAllBytes(saved))
    End Sub

    <Fact>
    Public Sub OkCommitsTheCellBeingEditedAndCancelPutsTheTableBack()
        For Each button In {"OK", "Cancel"}
            Dim data = Table("a;b;c", "d;e;f")
            Using editor = Shown(New Global.Table.SpreadSheetEditor(data, doc:=NewDrawing()))
                ' After Show the current cell is the first one, so the new column goes in at index
                ' 0. That is why OK gives "OK;a;b;c".
                editor.ButtonAddColumn.PerformClick()
                editor.TextBoxTitle.Text = "Nuts"
                editor.MyDataGridView.CurrentCell = editor.MyDataGridView(0, 0)
                ' The text stays in the editing control and is not yet in the table. OK must
                ' commit it, and Cancel must undo the column, the title and this edit.
                editor.MyDataGridView.BeginEdit(True)
                editor.MyDataGridView.EditingControl.Text = button
                If button = "OK" Then editor.ButtonOK.PerformClick() Else editor.ButtonCancel.PerformClick()
                Assert.False(editor.Visible)
                Assert.Equal(If(button = "OK", DialogResult.OK, DialogResult.Cancel), editor.DialogResult)
                Assert.Equal(If(button = "OK", {"OK;a;b;c", ";d;e;f"}, {"a;b;c", "d;e;f"}), Cells(data))
                Assert.Equal(If(button = "OK", "Nuts", "Parts"), data.TableName)
            End Using
        Next
    End Sub
End Class
