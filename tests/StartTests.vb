''' <summary>
''' Runs the built program as a child process, waits up to 60 seconds for scenery.cfg to gain the
''' SampleFolder area, then kills it and checks the new Area.03 block.
''' </summary>
Public Class StartTests
  Inherits Harness

  <Fact>
  Public Sub The_started_program_adds_the_scenery_area()
    Ini("FS9", "Freeware", "")
    Lay("FS9")
    Using program = Launch()
      WaitUntil(Function() SceneryCfg().Contains("Local=Addon Scenery\SampleFolder"), 60)
      program.Kill()
    End Using
    Assert.Contains("[Area.03]" & vbLf & "Title=SampleFolder" & vbLf & "Layer=3" & vbLf & "Active=TRUE" & vbLf & "Required=FALSE" & vbLf & "Local=Addon Scenery\SampleFolder", SceneryCfg())
  End Sub

End Class
