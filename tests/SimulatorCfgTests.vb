''' <summary>
''' Checks the main .cfg that Form1 reads on P3D4: without it Error 418 ends the pass before
''' DoneLabel, and a low MESH_RESOLUTION only warns.
''' </summary>
Public Class SimulatorCfgTests
  Inherits Harness

  <Fact>
  Public Sub A_missing_cfg_stops_at_418()
    Ini("P3D4", "Freeware", "")
    Lay("P3D4", cfg:=Nothing)
    Start()
    Assert.Contains("Error 418", Captions)
    Assert.False(Form.DoneLabel.Visible)
  End Sub

  ''' <summary>
  ''' 22 brings Error 424 and 23 does not, its leading spaces notwithstanding.
  ''' </summary>
  <Theory>
  <InlineData("MESH_RESOLUTION=22", True)>
  <InlineData("  MESH_RESOLUTION=23", False)>
  Public Sub A_mesh_resolution_below_23_is_warned_about(line As String, warned As Boolean)
    Ini("P3D4", "Freeware", "")
    Lay("P3D4", cfg:="[TERRAIN]" & vbCrLf & line & vbCrLf)
    Start()
    Assert.Equal(warned, Captions.Contains("Error 424"))
    Assert.True(Form.DoneLabel.Visible)
  End Sub

End Class
