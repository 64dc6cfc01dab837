Imports GalapagosExample
Imports GH_IO.Serialization
Imports Grasshopper.GUI
Imports Grasshopper.Kernel.Types
Imports Xunit

''' <summary>
''' Tests the Gene Pool object, a list of decimal genes that share one minimum, maximum and decimal
''' count, both inside the example window and as a bare object. Window tests run through Ui.Run,
''' find the pool by type and check what the canvas draws, and how sub-slider and scrollbar drags,
''' the modal editor, the randomize menu, insert box codes and the editor's save and restore state
''' change the genes. Most of these also check that each change is one undo step. The Fitness helper
''' reads the example's fitness parameter, so a test can see a gene change reach the solution. The
''' last tests cover clamping, padding, remapping, tick mapping and reading bad input with no window
''' at all.
''' </summary>
Public Class GenePoolTests

    ''' <summary>
    ''' Uses Control.DrawToBitmap over the whole canvas, so the bitmap holds the canvas as the
    ''' control paints it in a normal draw.
    ''' </summary>
    Private Shared Function Draw(editor As GH_DocumentEditor) As Bitmap
        Dim bmp As New Bitmap(editor.Canvas.Width, editor.Canvas.Height)
        editor.Canvas.DrawToBitmap(bmp, New Rectangle(Point.Empty, bmp.Size))
        Return bmp
    End Function

    ''' <summary>
    ''' Copies every gene into an array through the indexed Value property, so two states can be
    ''' compared by value after later edits.
    ''' </summary>
    Private Shared Function Genes(pool As GalapagosGeneListObject) As Decimal()
        Return Enumerable.Range(0, pool.Count).Select(Function(i) pool.Value(i)).ToArray()
    End Function

    ''' <summary>
    ''' Takes the first number in the fitness parameter's flattened volatile data; First throws if
    ''' the solution has produced nothing there.
    ''' </summary>
    Private Shared Function Fitness(editor As GH_DocumentEditor) As Double
        Return DirectCast(Ui.Find(Of FitnessParameter)(editor).VolatileData.AllData(True).First(), GH_Number).Value
    End Function

    ''' <summary>Once the modal Gene Pool editor shows, asks for 4 genes at 3 decimals in 10..20 and clicks OK or Cancel.</summary>
    Private Shared Sub Answer(editor As GH_DocumentEditor, ok As Boolean)
        ' BeginInvoke queues the work so it runs after the caller has entered the editor's modal
        ' dialog loop; until that form is found and visible the closure queues itself again, and a
        ' disposed editor ends the retries so no work is left pending.
        editor.BeginInvoke(New Action(Sub()
                                          If editor.IsDisposed Then Return
                                          Dim f = Application.OpenForms.OfType(Of GalapagosGeneListEditor)().FirstOrDefault()
                                          If f Is Nothing OrElse Not f.Visible Then
                                              Answer(editor, ok)
                                              Return
                                          End If
                                          f.CountScroller.Value = 4D
                                          f.DecimalSlider.Value = 3D
                                          f.MinimumScroller.Value = 10D
                                          f.MaximumScroller.Value = 20D
                                          ' Clicking OK or Cancel closes the modal dialog, which
                                          ' lets the blocked menu click or double-click in the
                                          ' test return.
                                          If ok Then f.ButtonOK.PerformClick() Else f.ButtonCancel.PerformClick()
                                      End Sub))
    End Sub

    ''' <summary>
    ''' Builds the pool's extra context menu items into a new drop-down and clicks the one whose
    ''' text matches exactly; First throws if no item has that text, failing the test at the menu
    ''' step.
    ''' </summary>
    Private Shared Sub Click(pool As GalapagosGeneListObject, text As String)
        Dim menu As New ToolStripDropDownMenu
        pool.AppendAdditionalMenuItems(menu)
        Click(menu.Items, text)
    End Sub

    Private Shared Sub Click(items As ToolStripItemCollection, text As String)
        items.OfType(Of ToolStripMenuItem)().First(Function(m) m.Text = text).PerformClick()
    End Sub

    <Fact>
    Public Sub PoolIsDrawnAndOutputsRoundedGenes()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim pool = Ui.Find(Of GalapagosGeneListObject)(editor)
                   Dim b As RectangleF = pool.Attributes.Bounds
                   Using bmp = Draw(editor)
                       ' Three checks relative to the pool's bounds: a light gray pixel 12 above
                       ' the bottom, a pixel with red below 150 near the right edge where the
                       ' scrollbar is dragged in a later test, and more than five dark pixels
                       ' along the row 46 below the top.
                       Assert.Equal(Color.LightGray.ToArgb(), bmp.GetPixel(CInt(b.X + 100), CInt(b.Bottom - 12)).ToArgb())
                       Assert.True(bmp.GetPixel(CInt(b.Right - 10), CInt(b.Y + 40)).R < 150)
                       Assert.True(Enumerable.Range(CInt(b.X + 6), 180).Count(Function(x) bmp.GetPixel(x, CInt(b.Y + 46)).R < 100) > 5)
                   End Using
                   ' With the default 2 decimals, a gene of 12.3456 is output as 12.35; the other
                   ' two genes keep their default of 50.
                   pool.Value(0) = 12.3456D
                   pool.ExpireSolution(True)
                   Assert.Equal({12.35, 50.0, 50.0}, pool.VolatileData.AllData(True).Cast(Of GH_Number)().Select(Function(n) n.Value))
                   ' Compared to 9 decimal places, since the fitness is a floating-point sum.
                   Assert.Equal(-9 - 1 - 1.265 ^ 2 - 2 * 2.5 ^ 2, Fitness(editor), 9)
               End Sub)
    End Sub

    <Fact>
    Public Sub DraggingSubSliderChangesOneGeneWithUndo()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim pool = Ui.Find(Of GalapagosGeneListObject)(editor)
                   Dim b As RectangleF = pool.Attributes.Bounds
                   Dim before = Fitness(editor)
                   ' A 40-pixel horizontal drag at 30 below the top, starting 100 right of the
                   ' left edge, moves only the second gene, pushing it above 60, while genes 0 and
                   ' 2 stay at 50.
                   Ui.Drag(editor.Canvas, New PointF(b.X + 100, b.Y + 30), New PointF(b.X + 140, b.Y + 30))
                   Assert.Equal(50D, pool.Value(0))
                   Assert.True(pool.Value(1) > 60D, $"{pool.Value(1)}")
                   Assert.Equal(50D, pool.Value(2))
                   Assert.NotEqual(before, Fitness(editor))
                   ' The whole drag is one undo record; Undo returns gene 1 to 50 and the fitness
                   ' to its earlier value, so undoing also recomputes the solution.
                   Assert.Equal("Sub-Slider drag", editor.Canvas.Document.UndoName)
                   editor.Canvas.Document.Undo()
                   Assert.Equal(50D, pool.Value(1))
                   Assert.Equal(before, Fitness(editor))
               End Sub)
    End Sub

    <Fact>
    Public Sub DraggingScrollBarScrollsRows()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim pool = Ui.Find(Of GalapagosGeneListObject)(editor)
                   ' With twenty genes the rows overflow the pool; drawing once lays the
                   ' attributes out at the new size before Bounds is read.
                   pool.Count = 20
                   Draw(editor).Dispose()
                   Dim b As RectangleF = pool.Attributes.Bounds
                   ' Dragging 30 pixels down near the right edge leaves the written SliderScroll
                   ' between 0.4 and 0.6, and gene 0 still at 50 shows that the drag scrolled the
                   ' rows rather than editing a gene.
                   Ui.Drag(editor.Canvas, New PointF(b.Right - 10, b.Y + 12), New PointF(b.Right - 10, b.Y + 42))
                   Dim chunk As New GH_LooseChunk("Attributes")
                   pool.Attributes.Write(chunk)
                   Assert.InRange(chunk.GetDouble("SliderScroll"), 0.4, 0.6)
                   Assert.Equal(50D, pool.Value(0))
               End Sub)
    End Sub

    <Fact>
    Public Sub EditorOkRemapsAndCancelChangesNothing()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim pool = Ui.Find(Of GalapagosGeneListObject)(editor)
                   ' Gene 0 is moved off the default so that the later remap shows relative
                   ' positions being kept.
                   pool.Value(0) = 25D
                   ' Answer is queued before the blocking menu click so that it runs inside the
                   ' modal dialog; Cancel must leave genes, limits and decimals unchanged and
                   ' record no undo.
                   Answer(editor, False)
                   Click(pool, "Edit...")
                   Assert.Equal({25D, 50D, 50D}, Genes(pool))
                   Assert.Equal({0D, 100D, 2D}, {pool.Minimum, pool.Maximum, pool.Decimals})
                   Assert.Null(editor.Canvas.Document.UndoName)
                   Answer(editor, True)
                   ' A left double-click at the pool's centre opens the same editor; OK with 4
                   ' genes in 10..20 maps 25 of 0..100 to 12.5 and 50 to 15, and the added fourth
                   ' gene is 15 as well.
                   Ui.Mouse(editor.Canvas, "OnMouseDoubleClick", MouseButtons.Left, Ui.Centre(pool), 2)
                   Assert.Equal({12.5D, 15D, 15D, 15D}, Genes(pool))
                   Assert.Equal({10D, 20D, 3D}, {pool.Minimum, pool.Maximum, pool.Decimals})
                   ' Four output values already exist, so the OK path also recomputes the
                   ' solution, not only the stored genes.
                   Assert.Equal(4, pool.VolatileData.DataCount)
                   Assert.Equal("GeneList edit", editor.Canvas.Document.UndoName)
               End Sub)
    End Sub

    <Fact>
    Public Sub RandomizeMenuSpreadsGenesWithUndo()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim pool = Ui.Find(Of GalapagosGeneListObject)(editor)
                   pool.Count = 20
                   For Each pc In {1, 10, 100}
                       Dim before = Genes(pool)
                       Click(pool, $"Randomize {pc}%")
                       ' The largest move must be at most pc plus a 0.01 rounding margin and above
                       ' a tenth of pc; in the 0..100 range percent equals units, so 10% allows up
                       ' to 10.01 and requires at least one gene to move more than 1.
                       Dim moves = Genes(pool).Select(Function(v, i) Math.Abs(v - before(i))).ToArray()
                       Assert.True(moves.Max() <= pc + 0.01D AndAlso moves.Max() > pc / 10D, $"{pc}% moved {moves.Max()}")
                       Assert.Equal("Randomize Gene List", editor.Canvas.Document.UndoName)
                       ' Each round is undone back to the exact prior genes, so all three
                       ' percentages start from the same values.
                       editor.Canvas.Document.Undo()
                       Assert.Equal(before, Genes(pool))
                   Next
                   Assert.All(Genes(pool), Sub(v) Assert.InRange(v, 0D, 100D))
               End Sub)
    End Sub

    <Fact>
    Public Sub InsertBoxCodeSetsCount()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   ' Typing "Gene Pool=5" in the canvas insert box creates a pool of five genes
                   ' that already outputs five values.
                   Dim pool = TryCast(editor.Canvas.InsertObject("Gene Pool=5", New PointF(300, 300)), GalapagosGeneListObject)
                   Assert.Contains(pool, editor.Canvas.Document.Objects)
                   Assert.Equal(5, pool.Count)
                   Assert.Equal(5, pool.VolatileData.DataCount)
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveOpenAndStatesKeepGenes()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim pool = Ui.Find(Of GalapagosGeneListObject)(editor)
                   pool.Count = 20
                   pool.Decimals = 3
                   pool.RemapToNewLimits(10D, 20D)
                   ' 12.3456 has more digits than the 3 decimals shown; raising Decimals to 4 on
                   ' the reopened copy gives it back whole, so stored genes keep more precision
                   ' than Decimals displays.
                   pool.Value(1) = 12.3456D
                   Dim scroll As New GH_LooseChunk("Attributes")
                   scroll.SetDouble("SliderScroll", 0.25)
                   pool.Attributes.Read(scroll)
                   Dim file As New GH_LooseChunk("Object")
                   ' The attributes are written into a child chunk named Attributes and the object
                   ' into the parent, and they are read back the same way into a fresh pool after
                   ' CreateAttributes.
                   pool.Attributes.Write(file.CreateChunk("Attributes"))
                   pool.Write(file)
                   Dim copy As New GH_LooseChunk("Object")
                   copy.Deserialize_Xml(file.Serialize_Xml())
                   Dim opened As New GalapagosGeneListObject()
                   opened.CreateAttributes()
                   opened.Attributes.Read(copy.FindChunk("Attributes"))
                   opened.Read(copy)
                   Assert.Equal({10D, 20D, 20D, 3D}, {opened.Minimum, opened.Maximum, opened.Count, opened.Decimals})
                   Assert.Equal(Genes(pool), Genes(opened))
                   opened.Decimals = 4
                   Assert.Equal(12.3456D, opened.Value(1))
                   Dim attributes As New GH_LooseChunk("Attributes")
                   opened.Attributes.Write(attributes)
                   Assert.Equal(0.25, attributes.GetDouble("SliderScroll"))

                   ' Items(1) of the main menu is taken as the Edit menu; its items are matched by
                   ' text, including the '&' mnemonic.
                   Dim edit = DirectCast(editor.MainMenuStrip.Items(1), ToolStripMenuItem).DropDownItems
                   Click(edit, "&Save State")
                   Dim saved = Genes(pool)
                   ' Shrinking and remapping after the save proves that restoring brings back
                   ' count, limits, decimals and genes, and recomputes all 20 outputs.
                   pool.Count = 2
                   pool.RemapToNewLimits(0D, 1D)
                   Click(edit, "&Restore State")
                   Assert.Equal({10D, 20D, 20D, 3D}, {pool.Minimum, pool.Maximum, pool.Count, pool.Decimals})
                   Assert.Equal(saved, Genes(pool))
                   Assert.Equal(20, pool.VolatileData.DataCount)
               End Sub)
    End Sub

    <Fact>
    Public Sub ValuesArePaddedCutAndClamped()
        ' New genes default to 50 and setting a gene clamps it into 0..100; shrinking to 1 keeps
        ' the first gene, and growing again pads with 50, not with the values lost.
        Dim pool As New GalapagosGeneListObject With {.Count = 3}
        Assert.Equal({50D, 50D, 50D}, Genes(pool))
        pool.Value(0) = 150D
        pool.Value(1) = -5D
        Assert.Equal({100D, 0D, 50D}, Genes(pool))
        pool.Count = 1
        Assert.Equal({100D}, Genes(pool))
        pool.Count = 3
        Assert.Equal({100D, 50D, 50D}, Genes(pool))
        ' Index 3 in a three-gene pool and index -1 both throw IndexOutOfRangeException, whether
        ' reading or writing.
        Assert.Throws(Of IndexOutOfRangeException)(Function() pool.Value(3))
        Assert.Throws(Of IndexOutOfRangeException)(Sub() pool.Value(-1) = 0D)
    End Sub

    <Fact>
    Public Sub RemapKeepsRelativePositions()
        ' Remapping keeps each gene's fraction of the range: 25 and 75 of 0..100 become 12.5 and
        ' 17.5 of 10..20.
        Dim pool As New GalapagosGeneListObject With {.Count = 2}
        pool.Value(0) = 25D
        pool.Value(1) = 75D
        pool.RemapToNewLimits(10D, 20D)
        Assert.Equal({12.5D, 17.5D}, Genes(pool))
        ' With a new minimum of 5 and maximum of 1, the maximum becomes 5.001, just above the
        ' minimum; the default indexer still reports gene 0 as 0.25, the same fraction 12.5 had in
        ' 10..20.
        pool.RemapToNewLimits(5D, 1D)
        Assert.Equal(5.001D, pool.Maximum)
        Assert.Equal(0.25D, pool(0))
    End Sub

    <Fact>
    Public Sub CountDecimalsAndInitCodeStayInRange()
        ' Decimals is kept within 0..12 and Count at no less than 0; SetInitCode takes "1000" as
        ' the count, leaves it at 1000 after "1001" and "many", and gives 0 for "-2".
        Dim pool As New GalapagosGeneListObject With {.Decimals = 20}
        Assert.Equal(12, pool.Decimals)
        pool.Decimals = -1
        Assert.Equal(0, pool.Decimals)
        pool.Count = -4
        Assert.Equal(0, pool.Count)
        pool.SetInitCode("1000")
        Assert.Equal(1000, pool.Count)
        pool.SetInitCode("1001")
        pool.SetInitCode("many")
        Assert.Equal(1000, pool.Count)
        pool.SetInitCode("-2")
        Assert.Equal(0, pool.Count)
    End Sub

    <Fact>
    Public Sub TickValueMapsGenesOntoTicks()
        ' At 2 decimals over 0..100 there are 10000 ticks, one per 0.01, so 25 sits at tick 2500
        ' and tick 7500 sets 75; the count does not keep growing as range times 10^decimals, since
        ' 8 decimals give 10^7 and 0..2x10^9 at 0 decimals gives 10^9.
        Dim pool As New GalapagosGeneListObject With {.Count = 2}
        pool.Value(0) = 25D
        Assert.Equal(10000, pool.TickCount)
        Assert.Equal(2500, pool.TickValue(0))
        pool.TickValue(1) = 7500
        Assert.Equal(75D, pool.Value(1))
        pool.Decimals = 8
        Assert.Equal(10000000, pool.TickCount)
        pool.Decimals = 0
        pool.Maximum = 2000000000D
        Assert.Equal(1000000000, pool.TickCount)
        ' TickValue for index 2 of a two-gene pool throws ArgumentOutOfRangeException, unlike
        ' Value's IndexOutOfRangeException.
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() pool.TickValue(2))
    End Sub

    <Fact>
    Public Sub ReadAndLoadStateSurviveBadInput()
        Dim pool As New GalapagosGeneListObject With {.Count = 2, .Decimals = 1}
        pool.RemapToNewLimits(10D, 20D)
        ' Reading an empty chunk replaces the edited limits and count with 0..100, 10 genes and 3
        ' decimals, all of them 50.
        pool.Read(New GH_LooseChunk("Object"))
        Assert.Equal({0D, 100D, 10D, 3D}, {pool.Minimum, pool.Maximum, pool.Count, pool.Decimals})
        Assert.All(Genes(pool), Sub(v) Assert.Equal(50D, v))
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim live = Ui.Find(Of GalapagosGeneListObject)(editor)
                   Dim before = Fitness(editor)
                   live.Value(0) = 25D
                   ' LoadState with text it cannot parse must change nothing: after a new
                   ' solution, gene 0 moved from 50 to 25 raises the fitness by exactly 6.25, and
                   ' the genes stay as set.
                   live.LoadState("not a state")
                   editor.Canvas.Document.NewSolution(False)
                   Assert.Equal(before + 6.25, Fitness(editor), 9)
                   Assert.Equal({25D, 50D, 50D}, Genes(live))
               End Sub)
    End Sub

End Class
