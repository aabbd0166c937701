''' <summary>
''' Checks that a Payware ini stops at Error 416 both without a genuine-code value and with one set
''' to banned, leaving scenery.cfg and CfgDir untouched.
''' </summary>
Public Class GenuineTests
  Inherits Harness

  <Fact>
  Public Sub Payware_without_a_genuine_code_or_banned_stops_at_416_and_writes_nothing()
    Ini("P3D4", "Payware", "Sample.dll")
    Lay("P3D4")
    Dim before = SceneryCfg()
    Assert.Throws(Of ComponentModel.Win32Exception)(AddressOf Start)
    SetValue(Registry.LocalMachine, "Software\WelreVik\Sample", "RegP3D4", "banned")
    Assert.Throws(Of ComponentModel.Win32Exception)(AddressOf Start)
    Assert.Equal({"Error 416", "Error 416"}, Captions)
    Assert.Equal(before, SceneryCfg())
    Assert.Equal({"Prepar3D.cfg"}, Directory.GetFiles(CfgDir).Select(AddressOf Path.GetFileName))
  End Sub

End Class
