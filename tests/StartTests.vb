Public Class StartTests
  Inherits Harness

  <Fact>
  Public Sub The_started_program_adds_the_scenery_area()
    Ini("FS9", "Freeware", "")
    Lay("FS9")
    Using program = Process.Start(New ProcessStartInfo("mono", """" & GetType(CalraVia.Form1).Assembly.Location & """") With {.WorkingDirectory = Temp, .UseShellExecute = False})
      Dim deadline = DateTime.Now.AddSeconds(60)
      Do Until Has("Local=Addon Scenery\SampleFolder") OrElse DateTime.Now > deadline
        Threading.Thread.Sleep(200)
      Loop
      program.Kill()
    End Using
    Assert.Contains("[Area.03]" & vbLf & "Title=SampleFolder" & vbLf & "Layer=3" & vbLf & "Active=TRUE" & vbLf & "Required=FALSE" & vbLf & "Local=Addon Scenery\SampleFolder", SceneryCfg())
  End Sub

End Class
