''' <summary>
''' Checks the Texture2048 type. A TEXTURE_MAX_LOAD below 2048, or none, brings the Resolution
''' setting question: Yes rewrites the cfg with a backup, and No or an existing 2048 leaves it. FS9
''' skips the check.
''' </summary>
Public Class Texture2048Tests
  Inherits Harness

  ''' <summary>
  ''' Only the Resolution setting box gets the given result; every other box gets OK.
  ''' </summary>
  Private Function Answering(resolution As DialogResult) As Func(Of String, DialogResult)
    Return Function(caption) If(caption = "Resolution setting", resolution, DialogResult.OK)
  End Function

  <Fact>
  Public Sub Below_2048_or_missing_answered_yes_becomes_2048_with_a_backup()
    ' The old line is indented. The backup keeps it as written, CR LF included, while the rewrite
    ' drops the indent.
    Dim before = "[GRAPHICS]" & vbCrLf & "  TEXTURE_MAX_LOAD=1024" & vbCrLf
    Ini("P3D4", "Texture2048", "")
    Lay("P3D4", cfg:=before)
    Answer = Answering(DialogResult.Yes)
    Start()
    Assert.Equal("[GRAPHICS]" & vbLf & "TEXTURE_MAX_LOAD=2048" & vbLf, Text(Path.Combine(CfgDir, "Prepar3D.cfg")))
    Assert.Equal(before, File.ReadAllText(Directory.GetFiles(CfgDir, "Prepar3D_beforeWelreVikSample_*.cfg").Single()))
    ' With no TEXTURE_MAX_LOAD at all, the line is added right after [GRAPHICS], ahead of
    ' TEXT_SCALE.
    File.WriteAllText(Path.Combine(CfgDir, "Prepar3D.cfg"), "[TERRAIN]" & vbCrLf & "MESH_RESOLUTION=24" & vbCrLf & "[GRAPHICS]" & vbCrLf & "TEXT_SCALE=1" & vbCrLf)
    Start()
    Assert.Equal("[TERRAIN]" & vbLf & "MESH_RESOLUTION=24" & vbLf & "[GRAPHICS]" & vbLf & "TEXTURE_MAX_LOAD=2048" & vbLf & "TEXT_SCALE=1" & vbLf, Text(Path.Combine(CfgDir, "Prepar3D.cfg")))
  End Sub

  <Fact>
  Public Sub Answered_no_or_already_2048_the_cfg_stays()
    Ini("P3D4", "Texture2048", "")
    Lay("P3D4", cfg:="TEXTURE_MAX_LOAD=1024")
    Answer = Answering(DialogResult.No)
    Start()
    File.WriteAllText(Path.Combine(CfgDir, "Prepar3D.cfg"), "TEXTURE_MAX_LOAD=2048")
    Start()
    ' Only the 1024 run asks, the 2048 run does not, and no backup is left in CfgDir.
    Assert.Equal(1, Captions.Where(Function(c) c = "Resolution setting").Count())
    Assert.Equal({"Prepar3D.cfg"}, Directory.GetFiles(CfgDir).Select(AddressOf Path.GetFileName))
    Assert.True(Form.DoneLabel.Visible)
  End Sub

  <Fact>
  Public Sub FS9_skips_the_check_and_finishes()
    Ini("FS9", "Texture2048", "")
    Lay("FS9")
    Start()
    Assert.True(Form.DoneLabel.Visible)
  End Sub

End Class
