''' <summary>
''' Runs the built program with /uninstall on FS9. An area whose Local is Addon Scenery\SampleFolder
''' is blanked in scenery.cfg, with a backup of the old text, and a file without it is left as it
''' was.
''' </summary>
Public Class UninstallTests
  Inherits Harness

  <Fact>
  Public Sub Uninstall_blanks_the_scenery_area_and_keeps_a_backup()
    Dim installed = TwoAreas & "[Area.003]" & vbCrLf & "Title=SampleFolder" & vbCrLf & "Layer=3" & vbCrLf & "Local=Addon Scenery\SampleFolder" & vbCrLf & "Active=TRUE" & vbCrLf & vbCrLf & "[Area.004]" & vbCrLf & "Title=Last" & vbCrLf
    Ini("FS9", "Freeware", "")
    Lay("FS9", installed)
    Using program = Launch("/uninstall")
      WaitUntil(Function() Not SceneryCfg().Contains("SampleFolder"), 60)
      program.Kill()
    End Using
    ' The five lines of Area.003 become empty lines, and the blank line that followed them is
    ' kept. That gives six LF after the last line of TwoAreas, then Area.004 unchanged.
    Assert.Equal(TwoAreas.Replace(vbCr, "") & New String(vbLf(0), 6) & "[Area.004]" & vbLf & "Title=Last" & vbLf, SceneryCfg())
    Assert.Equal(installed, File.ReadAllText(Directory.GetFiles(Root, "scenery_beforeWelreVikSample_*.cfg").Single()))
  End Sub

  <Fact>
  Public Sub Uninstall_leaves_a_scenery_cfg_without_the_area_as_it_was()
    Ini("FS9", "Freeware", "")
    Lay("FS9")
    Using program = Launch("/uninstall")
      ' The condition waits for a change that should not come, so the five seconds run out before
      ' the file is compared and no backup is expected.
      WaitUntil(Function() SceneryCfg() <> TwoAreas.Replace(vbCr, ""), 5)
      program.Kill()
    End Using
    Assert.Equal(TwoAreas, File.ReadAllText(Path.Combine(Root, "scenery.cfg")))
    Assert.Empty(Directory.GetFiles(Root, "scenery_before*"))
  End Sub

End Class
