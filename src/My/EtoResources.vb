' Exposes images embedded in this assembly as Eto bitmaps, with private helpers that turn a short
' file name into a manifest resource name and read that resource as a bitmap, icon or UTF-8 text.
' Every public property simply names one PNG and passes it to the bitmap helper, so no state is
' shared and calls need no particular order. Each property access opens a fresh resource stream
' and decodes a new Bitmap; nothing is cached, so repeated reads of one property return separate
' objects.
Imports System.IO
Namespace My
Friend Class EtoResources
  ''' <summary>
  ''' Resolves name against the assembly that contains EtoResources, after adding the fixed prefix,
  ''' e.g. "Open.png" becomes "GalapagosComponents.Open.png"; the lookup is exact, so case and
  ''' punctuation must agree with the embedded resource's logical name.
  ''' </summary>
  Private Shared Function ResourceBitmap(name As String) As Eto.Drawing.Bitmap
    name = String.Format("GalapagosComponents.{0}", name)
    ' GetManifestResourceStream returns Nothing when no resource carries that name, and the Bitmap
    ' constructor then receives Nothing.
    Dim stream As Stream = GetType(EtoResources).Assembly.GetManifestResourceStream(name)
    Return New Eto.Drawing.Bitmap(stream)
  End Function

  ''' <summary>
  ''' Uses the same name resolution as ResourceBitmap, but decodes the stream as an Eto icon.
  ''' </summary>
  Private Shared Function ResourceIcon(name As String) As Eto.Drawing.Icon
    name = String.Format("GalapagosComponents.{0}", name)
    Dim stream As Stream = GetType(EtoResources).Assembly.GetManifestResourceStream(name)
    Return New Eto.Drawing.Icon(stream)
  End Function

  ''' <summary>
  ''' Uses the same name resolution, returning the whole resource decoded as UTF-8 text.
  ''' </summary>
  Private Shared Function ResourceString(name As String) As String
    name = String.Format("GalapagosComponents.{0}", name)
    Dim stream As Stream = GetType(EtoResources).Assembly.GetManifestResourceStream(name)
    ' Disposing the reader at the end of the Using block also closes the resource stream;
    ' ReadToEnd has already produced the string by then.
    Using reader = New StreamReader(stream, System.Text.Encoding.UTF8)
      Return reader.ReadToEnd()
    End Using
  End Function

  Friend Shared ReadOnly Property AboutGalapagos() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("AboutGalapagos.png")
    End Get
  End Property

  Friend Shared ReadOnly Property Chromosome_24x24() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("Chromosome_24x24.png")
    End Get
  End Property

  ''' <summary>
  ''' The brackets let the keyword Default serve as the property name, while the resource itself is
  ''' plain "Default.png".
  ''' </summary>
  Friend Shared ReadOnly Property [Default]() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("Default.png")
    End Get
  End Property

  Friend Shared ReadOnly Property FitnessLandscape_24x24() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("FitnessLandscape_24x24.png")
    End Get
  End Property

  Friend Shared ReadOnly Property Fitness_24x24() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("Fitness_24x24.png")
    End Get
  End Property

  ''' <summary>
  ''' Parentheses are not allowed in identifiers, so the property name spells them as underscores
  ''' while the resource name keeps "GA_Solver(Safe).png".
  ''' </summary>
  Friend Shared ReadOnly Property GA_Solver_Safe_() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("GA_Solver(Safe).png")
    End Get
  End Property

  Friend Shared ReadOnly Property GA_Solver() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("GA_Solver.png")
    End Get
  End Property

  Friend Shared ReadOnly Property Galapagos_24x24() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("Galapagos_24x24.png")
    End Get
  End Property

  Friend Shared ReadOnly Property GeneList_24x24() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("GeneList_24x24.png")
    End Get
  End Property

  ''' <summary>
  ''' The GenomeDisplay variants differ only by their numeric suffix, which is carried unchanged
  ''' into the file name, e.g. GenomeDisplay_25 loads "GalapagosComponents.GenomeDisplay_25.png".
  ''' </summary>
  Friend Shared ReadOnly Property GenomeDisplay_10() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("GenomeDisplay_10.png")
    End Get
  End Property

  Friend Shared ReadOnly Property GenomeDisplay_100() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("GenomeDisplay_100.png")
    End Get
  End Property

  Friend Shared ReadOnly Property GenomeDisplay_25() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("GenomeDisplay_25.png")
    End Get
  End Property

  Friend Shared ReadOnly Property GenomeDisplay_50() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("GenomeDisplay_50.png")
    End Get
  End Property

  Friend Shared ReadOnly Property Mutate_24x24() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("Mutate_24x24.png")
    End Get
  End Property

  Friend Shared ReadOnly Property NextTrack_24x24() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("NextTrack_24x24.png")
    End Get
  End Property

  Friend Shared ReadOnly Property Open() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("Open.png")
    End Get
  End Property

  Friend Shared ReadOnly Property Randomize() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("Randomize.png")
    End Get
  End Property

  Friend Shared ReadOnly Property ReinstateGenome() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("ReinstateGenome.png")
    End Get
  End Property

  Friend Shared ReadOnly Property SA_Solver() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("SA_Solver.png")
    End Get
  End Property

  Friend Shared ReadOnly Property Save() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("Save.png")
    End Get
  End Property

  Friend Shared ReadOnly Property Speed() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("Speed.png")
    End Get
  End Property

  ''' <summary>
  ''' Speed00 through Speed02 each load their own image, and Speed with no suffix loads "Speed.png",
  ''' which is a separate resource from these three.
  ''' </summary>
  Friend Shared ReadOnly Property Speed00() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("Speed00.png")
    End Get
  End Property

  Friend Shared ReadOnly Property Speed01() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("Speed01.png")
    End Get
  End Property

  Friend Shared ReadOnly Property Speed02() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("Speed02.png")
    End Get
  End Property

  Friend Shared ReadOnly Property StartFromGenome() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("StartFromGenome.png")
    End Get
  End Property

  Friend Shared ReadOnly Property StartFromSliders() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("StartFromSliders.png")
    End Get
  End Property

  Friend Shared ReadOnly Property StartSolver() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("StartSolver.png")
    End Get
  End Property

  Friend Shared ReadOnly Property StopSolver() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("StopSolver.png")
    End Get
  End Property

  Friend Shared ReadOnly Property Target_Maximize() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("Target_Maximize.png")
    End Get
  End Property

  ''' <summary>
  ''' Target_Maximize and Target_Minimize are separate resources, and each call decodes its PNG
  ''' anew.
  ''' </summary>
  Friend Shared ReadOnly Property Target_Minimize() As Eto.Drawing.Bitmap
    Get
      Return ResourceBitmap("Target_Minimize.png")
    End Get
  End Property

End Class
End Namespace
