Imports System.IO
Imports Rhino.DocObjects
Imports Rhino.Geometry
Imports SelteRenCommons_Table_RH6.SelteRen.RhinoTable
Imports Xunit

''' <summary>
''' The tests draw tables from files saved beside a new drawing, then change the files or the
''' block's user strings, run a reload with a given prompt answer and check which blocks remain and
''' what they hold.
''' </summary>
Public Class TableReloadTests
    <Fact>
    Public Sub RedrawsTheChangedFileWhereTheOldBlockWasWithItsStyle()
        Dim doc = NewDrawing()
        Dim style As New DimensionStyle With {.Name = "Big", .TextHeight = 2.5}
        doc.DimStyles.Add(style)
        Dim parts = WriteFile(doc, "parts.csv", "Part;Qty", "Bolt;12")
        Dim place As New Plane(New Point3d(5, 7, 0), New Vector3d(0, 1, 0), New Vector3d(-1, 0, 0))
        Dim old = DrawTable(doc, parts, corner:=TableClass.CornerLocation.BottomRight, title:=TableClass.TitleRowOpt.LastRow, style:=style, place:=place)
        WriteFile(doc, "parts.csv", "Part;Qty", "Nut;30")

        ' Here the empty answer lets the reload go ahead, since the block is replaced below.
        Assert.Contains("1 tables will be reloaded. Continue?", Reload(""))

        Dim block = Assert.Single(Blocks(doc))
        Assert.NotSame(old, block)
        ' The title "parts" comes last because the table was drawn with TitleRowOpt.LastRow.
        Assert.Equal({"Part", "Qty", "Nut", "30", "parts"}, Texts(block))
        Assert.Same(style, TableClass.GetTableDimStyle(doc, block.InstanceDefinition))
        ' Transforming world XY by the instance transform gives back the plane the table was
        ' placed on.
        Dim reloadedPlane = Plane.WorldXY
        reloadedPlane.Transform(block.InstanceXform)
        Assert.Equal(place, reloadedPlane)
        For Each key In {"FilePath", "SpreadSheetIndex", "TableCorner", "TitleRow"}
            Assert.Equal(old.Attributes.GetUserString(key), block.Attributes.GetUserString(key))
        Next
    End Sub

    <Fact>
    Public Sub CancelKeepsEveryBlockAndABlockWhoseFileIsGoneIsNotCounted()
        Dim doc = NewDrawing()
        Dim kept = DrawTable(doc, WriteFile(doc, "kept.csv", "a"))
        Dim gone = WriteFile(doc, "gone.csv", "b")
        DrawTable(doc, gone)
        File.Delete(gone)

        ' Only the table whose file still exists is counted; after Cancel both blocks stay and the
        ' kept block is still first.
        Assert.Contains("1 tables will be reloaded. Continue?", Reload("Cancel"))
        Assert.Same(kept, Blocks(doc).First())
        Assert.Equal(2, Blocks(doc).Length)
    End Sub

    <Fact>
    Public Sub AMovedFileIsFoundByItsPathRelativeToTheDrawing()
        Dim doc = NewDrawing()
        Dim parts = WriteFile(doc, "parts.csv", "a")
        ' The stored path points nowhere, so the reload must find parts.csv beside the drawing and
        ' write that path back.
        DrawTable(doc, parts).Attributes.SetUserString("FilePath", "/moved/away/parts.csv")
        WriteFile(doc, "parts.csv", "b")

        Reload("Yes")
        Dim block = Assert.Single(Blocks(doc))
        Assert.Equal({"b"}, Texts(block))
        Assert.Equal(parts, block.Attributes.GetUserString("FilePath"))
    End Sub

    <Fact>
    Public Sub AnUnreadableFileKeepsItsBlockAndIsReported()
        Dim doc = NewDrawing()
        Dim book = WriteBook(doc)
        Dim old = DrawTable(doc, book)
        ' Plain text in the book's place makes it unreadable; the error message quotes the path
        ' and the old block survives.
        File.WriteAllText(book, "not a spreadsheet")

        Assert.Contains($"Error - impossible to reload: ""{book}""", Reload(""))
        Assert.Same(old, Assert.Single(Blocks(doc)))
    End Sub

    <Fact>
    Public Sub ReadsTheLinkedSheetOfASpreadsheet()
        Dim doc = NewDrawing()
        Dim book = WriteBook(doc)
        ' The block is drawn from old.csv but linked to sheet 1 of the book, and the reload reads
        ' that sheet instead.
        DrawTable(doc, WriteFile(doc, "old.csv", "old"), linkedFile:=book, sheet:=1)

        Reload("")
        Assert.Equal({"Sheet2", "Cell"}, Texts(Assert.Single(Blocks(doc))).Take(2))
    End Sub

    <Fact>
    Public Sub AnUnknownCornerOrTitleOptionFallsBackToTopLeftAndFirstRow()
        Dim doc = NewDrawing()
        Dim old = DrawTable(doc, WriteFile(doc, "parts.csv", "a"), corner:=TableClass.CornerLocation.BottomRight, title:=TableClass.TitleRowOpt.LastRow)
        ' "Middle" is no corner name and the title option is empty, so both fall back to their
        ' defaults; with the title now first, "parts" leads the texts.
        old.Attributes.SetUserString("TableCorner", "Middle")
        old.Attributes.SetUserString("TitleRow", "")

        Reload("")
        Dim block = Assert.Single(Blocks(doc))
        Assert.Equal("TopLeft", block.Attributes.GetUserString("TableCorner"))
        Assert.Equal("FirstRow", block.Attributes.GetUserString("TitleRow"))
        Assert.Equal({"parts", "a"}, Texts(block))
    End Sub
End Class
