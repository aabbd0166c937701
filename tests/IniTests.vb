''' <summary>
''' Checks how Form1 uses the five ini values: their text in the title, Label2 and the log, and the
''' stop with an error and caption when the ini is missing or holds an unaccepted platform or type.
''' </summary>
Public Class IniTests
  Inherits Harness

  <Fact>
  Public Sub The_five_values_reach_the_title_label_and_log()
    Ini("FS9", "Freeware", "")
    Lay("FS9")
    Start()
    Assert.Equal("WelreVik - Scenery Configurator Sample FS9", Form.Text)
    Assert.Equal("This program will configure your Sample airport scenery for Flight Simulator 2004", Form.Label2.Text)
    Assert.Contains("Scenery=Sample" & vbCrLf & "Folder=SampleFolder" & vbCrLf & "Dll=" & vbCrLf & "Platform=FS9" & vbCrLf & "Type=Freeware", Log)
  End Sub

  <Theory>
  <InlineData(Nothing, Nothing, "Error 420", "No ini file found")>
  <InlineData("FS8", "Freeware", "Error 428", "Inconsistent data")>
  <InlineData("FS9", "Shareware", "Error 422", "Inconsistent data")>
  Public Sub A_missing_or_inconsistent_ini_stops_with_its_error(platform As String, type As String, message As String, caption As String)
    ' With platform Nothing no ini is written at all. FS8 and Shareware are the values Form1
    ' rejects.
    If platform IsNot Nothing Then Ini(platform, type, "")
    Assert.Throws(Of ComponentModel.Win32Exception)(AddressOf Start)
    Assert.Contains(message, Form.InformationBar.Text)
    Assert.Equal({caption}, Captions)
  End Sub

End Class
