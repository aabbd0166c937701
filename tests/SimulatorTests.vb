''' <summary>
''' Checks how Form1 finds the simulator root: HKCU for FSX when HKLM lacks it, the HKCU AppPath for
''' P3D4, the FSXSE Co-Existence value, or a folder dialog. It also checks which error stops the
''' pass when a piece is missing.
''' </summary>
Public Class SimulatorTests
  Inherits Harness

  Private Sub AssertInstalled()
    Assert.True(Form.DoneLabel.Visible)
    Assert.Contains("Local=Addon Scenery\SampleFolder", SceneryCfg())
  End Sub

  <Fact>
  Public Sub FSX_is_found_under_HKCU_when_HKLM_has_no_root()
    Ini("FSX", "Freeware", "")
    Lay("FSX")
    ' Lay wrote the root under HKLM, and moving it to HKCU leaves the fallback as the only way.
    ' The log shows the root with a trailing backslash.
    Registry.LocalMachine.DeleteSubKeyTree("Software\Microsoft\Microsoft Games\Flight Simulator\10.0")
    SetValue(Registry.CurrentUser, "Software\Microsoft\Microsoft Games\Flight Simulator\10.0", "SetupPath", Root)
    Start()
    AssertInstalled()
    Assert.Contains("FS root from registry: " & Root & "\", Log)
  End Sub

  <Fact>
  Public Sub P3D4_is_found_by_its_HKCU_AppPath()
    Ini("P3D4", "Freeware", "")
    Lay("P3D4")
    Start()
    AssertInstalled()
  End Sub

  <Theory>
  <InlineData("0")>
  <InlineData("1")>
  Public Sub FSXSE_CoExistence_chooses_the_FSX_or_FSX_SE_folders(coExistence As String)
    Ini("FSXSE", "Freeware", "Sample.dll")
    ' Lay puts CfgDir under FSX for 0 and FSX-SE for 1, so finding dll.xml there shows which
    ' folder Form1 chose.
    Lay("FSXSE", coExistence:=coExistence)
    Start()
    AssertInstalled()
    Assert.True(File.Exists(Path.Combine(CfgDir, "dll.xml")))
  End Sub

  <Fact>
  Public Sub A_missing_CoExistence_exe_or_scenery_cfg_stops_with_its_error()
    Ini("FSXSE", "Freeware", "")
    Lay("FSXSE")
    ' These are three stops in a row, for no Co-Existence value, no scenery.cfg and no exe. Each
    ' one throws, and their captions arrive in that order as 427, 417 and 419.
    Registry.CurrentUser.DeleteSubKeyTree("Software\Microsoft\Microsoft Games\Flight Simulator - Steam Edition")
    Assert.Throws(Of ComponentModel.Win32Exception)(AddressOf Start)
    Ini("P3D4", "Freeware", "")
    Lay("P3D4", scenery:=Nothing)
    Assert.Throws(Of ComponentModel.Win32Exception)(AddressOf Start)
    File.Delete(Path.Combine(Root, "Prepar3D.exe"))
    Assert.Throws(Of ComponentModel.Win32Exception)(AddressOf Start)
    Assert.Equal({"Error 427", "Error 417", "Error 419"}, Captions.Where(Function(c) c.StartsWith("Error")))
  End Sub

  <Fact>
  Public Sub Without_a_registry_root_the_folder_chosen_in_the_dialog_is_used()
    Ini("P3D4", "Freeware", "")
    Lay("P3D4")
    Registry.CurrentUser.DeleteSubKeyTree("Software\Lockheed Martin\Prepar3D v4")
    ' Answer runs for every caption, so SelectedPath is set to Root before any box, the No FS root
    ' directory one included, is answered OK.
    Answer = Function(caption)
               Form.FolderBrowserDialog1.SelectedPath = Root
               Return DialogResult.OK
             End Function
    Start()
    Assert.Contains("No FS root directory", Captions)
    AssertInstalled()
  End Sub

End Class
