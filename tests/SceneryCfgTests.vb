''' <summary>
''' Checks the area that Form1 adds to scenery.cfg for SampleFolder: its number and layer, the
''' backup, the optional TALDELOR_MAS area, the skip when the area is there, and the captions for
''' AES and a missing Library Base Pack.
''' </summary>
Public Class SceneryCfgTests
  Inherits Harness

  ''' <summary>
  ''' Section and Layer lines are indented on purpose. The highest area 012 and the highest layer 7
  ''' are still found, giving [Area.013] and Layer=8.
  ''' </summary>
  Private Const Indented As String = "[General]" & vbLf & "[Area.005]" & vbLf & "Layer=7" & vbLf & "  [Area.012]" & vbLf & vbTab & "Layer=3" & vbLf

  <Fact>
  Public Sub The_area_takes_the_highest_area_and_layer_plus_one_with_a_backup()
    Ini("FS9", "Freeware", "")
    Lay("FS9", Indented)
    Start()
    ' The new block follows two empty lines, with Local as its last line.
    Assert.Equal(Indented & vbLf & vbLf & "[Area.013]" & vbLf & "Title=SampleFolder" & vbLf & "Layer=8" & vbLf & "Active=TRUE" & vbLf & "Required=FALSE" & vbLf & "Local=Addon Scenery\SampleFolder" & vbLf, SceneryCfg())
    Assert.Equal(Indented, Text(Directory.GetFiles(Root, "scenery_beforeWelreVikSample_*.cfg").Single()))
  End Sub

  ''' <summary>
  ''' TwoAreas tops out at Area.002 and Layer 2, so the scenery gets the next area with Layer 3 and
  ''' the MAS area gets [Area.04] with Layer 4. Its names end in 9 on FS9 and X otherwise.
  ''' </summary>
  <Theory>
  <InlineData("FS9", "9")>
  <InlineData("P3D4", "X")>
  Public Sub MAS_adds_the_TALDELOR_MAS_area_above_the_scenery(platform As String, masEnd As String)
    Ini(platform, "Freeware", "", "MAS")
    Lay(platform)
    Start()
    Assert.Contains("Local=Addon Scenery\SampleFolder" & vbLf & vbLf & "[Area.04]" & vbLf & "Title=TALDELOR_MAS" & masEnd & vbLf & "Layer=4" & vbLf & "Active=TRUE" & vbLf & "Required=FALSE" & vbLf & "Local=Addon Scenery\TALDELOR_MAS" & masEnd & vbLf, SceneryCfg())
  End Sub

  <Fact>
  Public Sub A_scenery_cfg_that_holds_the_area_is_left_alone()
    ' The area is matched by its Local line alone, even outside any section. The file stays byte
    ' for byte the same and no backup is made.
    Dim before = TwoAreas & "Local=Addon Scenery\SampleFolder" & vbCrLf
    Ini("FS9", "Freeware", "")
    Lay("FS9", before)
    Start()
    Assert.Equal(before, File.ReadAllText(Path.Combine(Root, "scenery.cfg")))
    Assert.Empty(Directory.GetFiles(Root, "scenery_before*"))
  End Sub

  <Fact>
  Public Sub AES_and_a_missing_Library_Base_Pack_are_told()
    Ini("FS9", "Freeware", "", "library")
    Lay("FS9", TwoAreas & "Title=AES Basepack" & vbCrLf)
    Start()
    Assert.Contains("Airport Enhancement Services found", Captions)
    Assert.Contains("No Library Base Pack", Captions)
  End Sub

  <Fact>
  Public Sub A_present_Library_Base_Pack_is_not_warned_about()
    Ini("FS9", "Freeware", "", "library")
    Lay("FS9", TwoAreas & "Title=Title=TALDELOR_LBP_FS2004" & vbCrLf)
    Start()
    Assert.DoesNotContain("No Library Base Pack", Captions)
    Assert.True(Form.DoneLabel.Visible)
  End Sub

End Class
