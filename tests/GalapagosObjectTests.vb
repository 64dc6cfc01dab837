Imports System.Reflection
Imports Galapagos.Solvers
Imports GalapagosExample
Imports GH_IO.Serialization
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Special
Imports Xunit

''' <summary>
''' Exercises the Galapagos object and its canvas attributes inside the example window built by
''' Ui.Example: painting, box and grip geometry, tooltips, linking by dragged wires, the right-click
''' genome menu with undo, and Write/Read round trips. Each window test runs its body through Ui.Run
''' so all canvas work happens on the single WinForms thread. Shared helpers render the canvas to a
''' bitmap, pick probe points just above objects, look for dark pixels in a region and fetch the
''' Galapagos attributes. Most tests call Ui.LinkAll first, so the object has genes and a fitness
''' link before the step under test.
''' </summary>
Public Class GalapagosObjectTests

    ''' <summary>
    ''' Paints the canvas into an off-screen bitmap by invoking the protected Control.OnPaint
    ''' through reflection with a Graphics over that bitmap, so the test sees what the canvas's own
    ''' paint handler draws; a new 32-bit ARGB bitmap starts fully transparent, so any pixel the
    ''' handler leaves alone keeps alpha 0.
    ''' </summary>
    Private Shared Function Render(canvas As GH_Canvas) As Bitmap
        Dim bmp As New Bitmap(canvas.Width, canvas.Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            GetType(Control).GetMethod("OnPaint", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(canvas, {New PaintEventArgs(g, canvas.ClientRectangle)})
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Returns a point 5 pixels right of the object's left edge and dy pixels above its top, after
    ''' rounding the bounds to whole pixels; for bounds starting at (100,50) and dy 2 the result is
    ''' (105,48).
    ''' </summary>
    Private Shared Function Above(obj As IGH_DocumentObject, dy As Integer) As Point
        Dim b As Rectangle = GH_Convert.ToRectangle(obj.Attributes.Bounds)
        Return New Point(b.Left + 5, b.Top - dy)
    End Function

    ''' <summary>
    ''' Scans the box inset by 2 pixels at each side, 4 at the top and 5 at the bottom, and answers
    ''' True at the first pixel that is mostly opaque (alpha above 200) and low in red (below 100),
    ''' as drawn text or outlines are; a box under 4 pixels wide scans nothing and gives False.
    ''' </summary>
    Private Shared Function HasInk(bmp As Bitmap, box As RectangleF) As Boolean
        For x As Integer = CInt(box.X) + 2 To CInt(box.Right) - 2
            For y As Integer = CInt(box.Y) + 4 To CInt(box.Bottom) - 5
                If bmp.GetPixel(x, y).A > 200 AndAlso bmp.GetPixel(x, y).R < 100 Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' DirectCast throws InvalidCastException if the first Galapagos object carries any other
    ''' attributes type.
    ''' </summary>
    Private Shared Function Attributes(editor As GH_DocumentEditor) As GalapagosObjectAttributes
        Return DirectCast(Ui.Find(Of GalapagosObject)(editor).Attributes, GalapagosObjectAttributes)
    End Function

    ''' <summary>Capsule and labels; wires and highlight boxes once linked and selected.</summary>
    <Fact>
    Public Sub CanvasDrawsCapsuleLabelsWiresAndHighlights()
        Ui.Run(Sub()
                   Dim editor = Ui.Example(), a = Attributes(editor)
                   ' Four probe points: just above the first slider, just above the fitness
                   ' parameter, and two fixed canvas points; all must be untouched before linking
                   ' and painted after.
                   Dim spots = {Above(Ui.Find(Of GH_NumberSlider)(editor), 2), Above(Ui.Find(Of FitnessParameter)(editor), 2), New Point(370, 250), New Point(415, 192)}
                   ' The before render is unlinked and unselected, and the after render follows
                   ' LinkAll and selection, so any pixel that turns opaque between them comes from
                   ' one of those two changes.
                   Dim before = Render(editor.Canvas)
                   Ui.LinkAll(editor)
                   a.Selected = True
                   Dim after = Render(editor.Canvas)
                   ' The box labels are drawn even before anything is linked, so both the gene and
                   ' fitness boxes must already contain dark ink.
                   Assert.True(HasInk(before, a.GeneBox) AndAlso HasInk(before, a.FitnessBox))
                   Assert.All(spots, Sub(p) Assert.Equal(0, before.GetPixel(p.X, p.Y).A))
                   Assert.All(spots, Sub(p) Assert.NotEqual(0, after.GetPixel(p.X, p.Y).A))
                   ' (370,250) is the left edge of Bounds at the gene grip's height (see the pivot
                   ' test's numbers), so it lies on the gene wire; exact colours are required, so
                   ' moving the example layout or changing wire colours breaks these two checks.
                   Assert.Equal(Color.FromArgb(150, 0, 50), after.GetPixel(370, 250))
                   Assert.Equal(Color.FromArgb(0, 150, 50), after.GetPixel(415, 192))
               End Sub)
    End Sub

    ''' <summary>Attribute rules: boxes, grips, bounds from the pivot; tooltip per box.</summary>
    <Fact>
    Public Sub BoxesGripsAndTooltipsFollowThePivot()
        Ui.Run(Sub()
                   Dim a = Attributes(Ui.Example())
                   ' The example's pivot puts Bounds at (370,230): two 50x20 boxes stacked at x
                   ' 385, y 240 and 260, the 45x40 solver box to their right at x 435, and Bounds
                   ' padding them by 15 on the left and 10 elsewhere (boxes end at 480 and 280;
                   ' Bounds ends at 490 and 290).
                   Assert.Equal(New RectangleF(385, 240, 50, 20), a.GeneBox)
                   Assert.Equal(New RectangleF(385, 260, 50, 20), a.FitnessBox)
                   Assert.Equal(New RectangleF(435, 240, 45, 40), a.GalapagosBox)
                   ' The gene grip sits 5 pixels left of the gene box at its vertical middle (240
                   ' + 10); the fitness grip sits at the horizontal middle of the fitness box (385
                   ' + 25) on its bottom edge (260 + 20).
                   Assert.Equal(New PointF(380, 250), a.GeneGrip)
                   Assert.Equal(New PointF(410, 280), a.FitnessGrip)
                   Assert.Equal(New RectangleF(370, 230, 120, 60), a.Bounds)
                   Dim titles = {"Galapagos Genetic Input", "Galapagos Fitness Input", "Galapagos Evolutionary Solver", Nothing}
                   ' Each point pairs with a title: inside the gene box, the fitness box and the
                   ' solver box, then (382,270), which is inside Bounds but left of every box, so
                   ' there is no tooltip region and SetupTooltip must leave Title as Nothing.
                   Dim points = {New PointF(400, 250), New PointF(400, 270), New PointF(460, 260), New PointF(382, 270)}
                   For i As Integer = 0 To 3
                       Dim e As New GH_TooltipDisplayEventArgs
                       Assert.Equal(titles(i) IsNot Nothing, a.IsTooltipRegion(points(i)))
                       a.SetupTooltip(points(i), e)
                       Assert.Equal(titles(i), e.Title)
                   Next
               End Sub)
    End Sub

    ''' <summary>Genome wire on empty canvas or a non-slider: no change; Fitness link undoes.</summary>
    <Fact>
    Public Sub WiresReleasedElsewhereChangeNothingAndFitnessLinkUndoes()
        Ui.Run(Sub()
                   Dim editor = Ui.Example(), galapagos = Ui.LinkAll(editor), a = Attributes(editor)
                   Dim doc = editor.Canvas.Document, fitness = Ui.Find(Of FitnessParameter)(editor)
                   Dim genes = galapagos.Inputs.ToList()
                   ' Dropping the gene wire on empty canvas and then on the fitness parameter,
                   ' which is not a slider, must leave the gene list as captured; the latest undo
                   ' name is still the fitness change recorded by LinkAll's last drag, so neither
                   ' drop added an undo record.
                   Ui.Drag(editor.Canvas, a.GeneGrip, New PointF(600, 420))
                   Ui.Drag(editor.Canvas, a.GeneGrip, Ui.Centre(fitness))
                   Assert.Equal(genes, galapagos.Inputs)
                   Assert.Equal("Galapagos Fitness change", doc.UndoName)
                   ' Dropping the fitness grip on the second slider relinks Output to it, and one
                   ' Undo brings back the fitness parameter, so the relink is a single undoable
                   ' step.
                   Ui.Drag(editor.Canvas, a.FitnessGrip, Ui.Centre(Ui.Find(Of GH_NumberSlider)(editor, 1)))
                   Assert.Equal(Ui.Find(Of GH_NumberSlider)(editor, 1).InstanceGuid, galapagos.Output)
                   doc.Undo()
                   Assert.Equal(fitness.InstanceGuid, galapagos.Output)
               End Sub)
    End Sub

    ''' <summary>Right-click opens the Genome menu; its items change the genes, undoably; closing unhooks its highlight.</summary>
    <Fact>
    Public Sub GenomeMenuReplacesRemovesAndClearsWithUndo()
        Ui.Run(Sub()
                   Dim editor = Ui.Example(), galapagos = Ui.LinkAll(editor), a = Attributes(editor)
                   ' Snapshots the linked state: genes are the first slider, the second slider and
                   ' the Gene Pool, in that order, so all(0) is x and all(2) is the pool; every
                   ' menu action below must undo back to exactly this.
                   Dim doc = editor.Canvas.Document, fit = galapagos.Output, all = galapagos.Inputs.ToArray()
                   Dim x = Ui.Find(Of GH_NumberSlider)(editor), y = Ui.Find(Of GH_NumberSlider)(editor, 1)
                   ' A right-click inside the gene box opens the genome menu; the hook counts at
                   ' the end show that this attaches one post-paint handler to the canvas.
                   Ui.Mouse(editor.Canvas, "OnMouseDown", MouseButtons.Right, New PointF(400, 250))
                   ' Calls a private menu handler on the attributes by name with the given sender
                   ' and empty EventArgs, the way the menu item's own event would.
                   Dim handler = Sub(name As String, sender As Object) a.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(a, {sender, EventArgs.Empty})
                   ' Hovering the remove item tagged with the first slider's Guid marks that
                   ' slider; selection is then cleared, so the dark red just above the slider
                   ' comes from the hover and not from the selection highlight.
                   handler("Menu_RemoveSliderMouseEnter", New ToolStripMenuItem With {.Tag = x.InstanceGuid})
                   a.Selected = False
                   Dim p = Above(x, 3)
                   Assert.Equal(Color.DarkRed.ToArgb(), Render(editor.Canvas).GetPixel(p.X, p.Y).ToArgb())
                   ' Runs one handler, requires the exact new gene list and a "Galapagos Gene
                   ' change" undo record, then undoes and requires genes and fitness link back at
                   ' the snapshot, so each case starts from the same state.
                   Dim check = Sub(name As String, sender As Object, expected As Guid())
                                   handler(name, sender)
                                   Assert.Equal(expected, galapagos.Inputs)
                                   Assert.Equal("Galapagos Gene change", doc.UndoName)
                                   doc.Undo()
                                   Assert.Equal(all, galapagos.Inputs)
                                   Assert.Equal(fit, galapagos.Output)
                               End Sub
                   ' The result holds only the two number sliders in document order; the Gene Pool
                   ' that was linked is dropped.
                   check("Menu_AllSliders", Nothing, {x.InstanceGuid, y.InstanceGuid})
                   ' Only the second slider is selected, so the selected-sliders item must leave
                   ' it as the sole gene.
                   y.Attributes.Selected = True
                   check("Menu_SelectedSliders", Nothing, {y.InstanceGuid})
                   ' Removing the second slider keeps the other two genes in their original order.
                   check("Menu_RemoveSlider", New ToolStripMenuItem With {.Tag = y.InstanceGuid}, {all(0), all(2)})
                   check("Menu_RemoveAll", Nothing, {})
                   ' Reads the private delegate behind the canvas's post-paint-objects event and
                   ' counts its subscribers; the null-conditional yields Nothing once no handler
                   ' remains.
                   Dim hooks = Function() CType(GetType(GH_Canvas).GetField("CanvasPostPaintObjectsEvent", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(editor.Canvas), [Delegate])?.GetInvocationList().Length
                   ' Closing first removes the handler attached by the right-click above, so the
                   ' fresh right-click must bring the count to exactly one and the next close to
                   ' none: each open adds one hook and each close removes it.
                   handler("Menu_GeneMenuClosing", New ToolStripDropDownMenu)
                   Ui.Mouse(editor.Canvas, "OnMouseDown", MouseButtons.Right, New PointF(400, 250))
                   Assert.Equal(1, hooks())
                   handler("Menu_GeneMenuClosing", New ToolStripDropDownMenu)
                   Assert.Null(hooks())
               End Sub)
    End Sub

    ''' <summary>Links and edited settings survive Write, XML and Read.</summary>
    <Fact>
    Public Sub SaveAndOpenKeepLinksAndSettings()
        Ui.Run(Sub()
                   Dim galapagos = Ui.LinkAll(Ui.Example())
                   Dim s = galapagos.Settings
                   ' Moves a spread of settings off their defaults, including an infinite target,
                   ' the runtime flag and limit, a GA size, an SA decay and the coupling list, so
                   ' the round trip fails if Write or Read drops any of them.
                   s.Target = Double.NegativeInfinity : s.Threshold = 4.5 : s.UseRuntimeLimit = True
                   s.RuntimeLimit = New TimeSpan(2, 30, 0) : s.GA_InitialSize = 12 : s.SA_EnergyDecay = 0.9
                   s.GA_Coupling.Clear() : s.GA_Coupling.Add(GP_CouplingType.Random)
                   ' Write fills one chunk, which is turned into XML and parsed into a second, so
                   ' Read sees the data as it would after a save and reopen rather than the chunk
                   ' Write filled.
                   Dim written As New GH_LooseChunk("Galapagos"), copy As New GH_LooseChunk("Copy")
                   galapagos.Write(written)
                   copy.Deserialize_Xml(written.Serialize_Xml())
                   Dim opened As New GalapagosObject()
                   opened.Read(copy)
                   Assert.Equal(galapagos.Output, opened.Output)
                   Assert.Equal(galapagos.Inputs, opened.Inputs)
                   ' Settings are compared through their own Serialize output instead of field by
                   ' field.
                   Assert.Equal(s.Serialize(), opened.Settings.Serialize())
               End Sub)
    End Sub

    ''' <summary>Read rules: no data clears links; no settings or couplings give the defaults.</summary>
    <Fact>
    Public Sub ReadClearsLinksAndFallsBackToDefaults()
        Dim opened As New GalapagosObject With {.Output = Guid.NewGuid()}
        opened.Inputs.Add(Guid.NewGuid())
        ' Reading a chunk with no Galapagos data must empty Inputs and set Output to Guid.Empty
        ' instead of keeping the links set above.
        opened.Read(New GH_LooseChunk("Empty"))
        Assert.Empty(opened.Inputs)
        Assert.Equal(Guid.Empty, opened.Output)

        ' A source with Settings set to Nothing is written; reading that into an object whose
        ' GA_InitialSize was changed to 10 must give the default settings, not keep the 10.
        Dim source As New GalapagosObject With {.Settings = Nothing}
        Dim chunk As New GH_LooseChunk("Galapagos")
        source.Write(chunk)
        opened.Settings.GA_InitialSize = 10
        opened.Read(chunk)
        Assert.Equal(GP_SolverSettings.Default.Serialize(), opened.Settings.Serialize())

        ' Settings written with an emptied coupling list read back with the default couplings
        ' instead of an empty list.
        source.Settings = New GP_SolverSettings()
        source.Settings.GA_Coupling.Clear()
        source.Write(chunk)
        opened.Read(chunk)
        Assert.Equal(GP_SolverSettings.Default.GA_Coupling, opened.Settings.GA_Coupling)
    End Sub

End Class
