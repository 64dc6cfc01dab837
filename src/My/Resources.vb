Imports System.IO
Namespace My.Resources
''' <summary>
''' Gives named access to the images embedded in this assembly as System.Drawing bitmaps. Nothing is
''' cached between calls.
''' </summary>
Friend Module Resources
  ''' <summary>
  ''' Each call opens a new manifest stream and builds a new Bitmap from it, and the caller owns
  ''' that bitmap. The stream is not closed here; GDI+ needs a stream-backed bitmap's stream to stay
  ''' open for as long as the bitmap is used. If no resource has the prefixed name,
  ''' GetManifestResourceStream returns Nothing and the Bitmap constructor throws.
  ''' </summary>
  Private Function ResourceBitmap(name As String) As Bitmap
    ' Embedded resource names carry the "GalapagosComponents." prefix ahead of the file name.
    name = String.Format("GalapagosComponents.{0}", name)
    ' The lookup searches only the assembly that contains this module, so the images must be
    ' embedded in that assembly.
    Dim stream As Stream = GetType(Resources).Assembly.GetManifestResourceStream(name)
    Return New Bitmap(stream)
  End Function

  ''' <summary>
  ''' Every property passes its file name straight to ResourceBitmap, so reading a property twice
  ''' gives two separate Bitmap objects.
  ''' </summary>
  Friend ReadOnly Property AboutGalapagos() As Bitmap
    Get
      Return ResourceBitmap("AboutGalapagos.png")
    End Get
  End Property

  Friend ReadOnly Property Chromosome_24x24() As Bitmap
    Get
      Return ResourceBitmap("Chromosome_24x24.png")
    End Get
  End Property

  Friend ReadOnly Property Fitness_24x24() As Bitmap
    Get
      Return ResourceBitmap("Fitness_24x24.png")
    End Get
  End Property

  ''' <summary>
  ''' The file name contains parentheses, which a property name cannot, so here the name differs
  ''' from the file stem; every other property's name matches its file stem exactly.
  ''' </summary>
  Friend ReadOnly Property GA_Solver_Safe_() As Bitmap
    Get
      Return ResourceBitmap("GA_Solver(Safe).png")
    End Get
  End Property

  Friend ReadOnly Property GA_Solver() As Bitmap
    Get
      Return ResourceBitmap("GA_Solver.png")
    End Get
  End Property

  Friend ReadOnly Property Galapagos_24x24() As Bitmap
    Get
      Return ResourceBitmap("Galapagos_24x24.png")
    End Get
  End Property

  Friend ReadOnly Property GeneList_24x24() As Bitmap
    Get
      Return ResourceBitmap("GeneList_24x24.png")
    End Get
  End Property

  ''' <summary>
  ''' The four GenomeDisplay properties are separate resources that differ only in their suffix;
  ''' each is read on its own.
  ''' </summary>
  Friend ReadOnly Property GenomeDisplay_10() As Bitmap
    Get
      Return ResourceBitmap("GenomeDisplay_10.png")
    End Get
  End Property

  Friend ReadOnly Property GenomeDisplay_100() As Bitmap
    Get
      Return ResourceBitmap("GenomeDisplay_100.png")
    End Get
  End Property

  Friend ReadOnly Property GenomeDisplay_25() As Bitmap
    Get
      Return ResourceBitmap("GenomeDisplay_25.png")
    End Get
  End Property

  Friend ReadOnly Property GenomeDisplay_50() As Bitmap
    Get
      Return ResourceBitmap("GenomeDisplay_50.png")
    End Get
  End Property

  Friend ReadOnly Property Mutate_24x24() As Bitmap
    Get
      Return ResourceBitmap("Mutate_24x24.png")
    End Get
  End Property

  Friend ReadOnly Property NextTrack_24x24() As Bitmap
    Get
      Return ResourceBitmap("NextTrack_24x24.png")
    End Get
  End Property

  Friend ReadOnly Property ReinstateGenome() As Bitmap
    Get
      Return ResourceBitmap("ReinstateGenome.png")
    End Get
  End Property

  Friend ReadOnly Property SA_Solver() As Bitmap
    Get
      Return ResourceBitmap("SA_Solver.png")
    End Get
  End Property

  Friend ReadOnly Property Speed00() As Bitmap
    Get
      Return ResourceBitmap("Speed00.png")
    End Get
  End Property

  Friend ReadOnly Property Speed01() As Bitmap
    Get
      Return ResourceBitmap("Speed01.png")
    End Get
  End Property

  Friend ReadOnly Property Speed02() As Bitmap
    Get
      Return ResourceBitmap("Speed02.png")
    End Get
  End Property

  ''' <summary>
  ''' StartFromGenome and StartFromSliders load different files, even though their names share a
  ''' prefix.
  ''' </summary>
  Friend ReadOnly Property StartFromGenome() As Bitmap
    Get
      Return ResourceBitmap("StartFromGenome.png")
    End Get
  End Property

  Friend ReadOnly Property StartFromSliders() As Bitmap
    Get
      Return ResourceBitmap("StartFromSliders.png")
    End Get
  End Property

  Friend ReadOnly Property StartSolver() As Bitmap
    Get
      Return ResourceBitmap("StartSolver.png")
    End Get
  End Property

  Friend ReadOnly Property StopSolver() As Bitmap
    Get
      Return ResourceBitmap("StopSolver.png")
    End Get
  End Property

  ''' <summary>
  ''' A misspelt file name in any of these properties fails only when that property is read, through
  ''' the exception that ResourceBitmap raises, and not when the assembly loads.
  ''' </summary>
  Friend ReadOnly Property Target_Maximize() As Bitmap
    Get
      Return ResourceBitmap("Target_Maximize.png")
    End Get
  End Property

  Friend ReadOnly Property Target_Minimize() As Bitmap
    Get
      Return ResourceBitmap("Target_Minimize.png")
    End Get
  End Property
End Module
End Namespace
