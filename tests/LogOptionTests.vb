''' <summary>
''' Checks the two switches that the logoption line brings. DllCheckBox rewrites the level in
''' LHBP_log.ini under AppData\WelreVik, and SimCheckBox writes SimConnect.ini in the P3D4 documents
''' folder. Both are disabled on FS9 or with an empty Dll.
''' </summary>
Public Class LogOptionTests
  Inherits Harness

  <Fact>
  Public Sub The_DLL_log_switch_starts_from_the_logger_ini_and_rewrites_its_level()
    Ini("P3D4", "Freeware", "Sample.dll", "logoption")
    Lay("P3D4")
    Dim logger = Path.Combine(Temp, "AppData", "WelreVik", "LHBP_log.ini")
    Directory.CreateDirectory(Path.GetDirectoryName(logger))
    ' A level of 4 makes the box start checked. file_next_index=7 survives the rewrites, while
    ' file_name is replaced.
    File.WriteAllLines(logger, {"[WelreVik DLL logger config]", "level=4", "file_next_index=7", "file_name=old"})
    Start()
    Assert.True(Form.DllCheckBox.Checked)
    Form.DllCheckBox.Checked = False
    ' Unchecking writes level=0, keeps the index, sets file_name to the fixed path and adds an
    ' empty last line. Checking again brings level=4 back, though the file then holds 0.
    Assert.Equal({"[WelreVik DLL logger config]", "level=0", "file_next_index=7", "file_name=C:\TALDELOR_logs\Sample_log_", ""}, File.ReadAllLines(logger))
    Form.DllCheckBox.Checked = True
    Assert.Equal("level=4", File.ReadAllLines(logger)(1))
  End Sub

  <Fact>
  Public Sub The_SimConnect_switch_keeps_the_old_ini_and_writes_its_level()
    Ini("P3D4", "Freeware", "Sample.dll", "logoption")
    Lay("P3D4")
    Dim folder = Documents("Prepar3D v4 Files"), simConnect = Path.Combine(folder, "SimConnect.ini")
    Directory.CreateDirectory(folder)
    File.WriteAllText(simConnect, "mine")
    Start()
    ' At start an existing SimConnect.ini is moved to one SimConnect_beforeLHSlog backup, so none
    ' is left until the box is toggled.
    Assert.Equal("mine", File.ReadAllText(Directory.GetFiles(folder, "SimConnect_beforeLHSlog*.ini").Single()))
    Assert.False(File.Exists(simConnect))
    Form.SimCheckBox.Checked = True
    Assert.Equal("level=Verbose", File.ReadAllLines(simConnect)(1))
    Form.SimCheckBox.Checked = False
    Assert.Equal("level=Off", File.ReadAllLines(simConnect)(1))
  End Sub

  <Fact>
  Public Sub Both_switches_are_disabled_on_FS9_and_without_a_Dll()
    Ini("FS9", "Freeware", "Sample.dll", "logoption")
    Lay("FS9")
    Start()
    Assert.False(Form.DllCheckBox.Enabled OrElse Form.SimCheckBox.Enabled)
    Ini("P3D4", "Freeware", "", "logoption")
    Lay("P3D4")
    Start()
    Assert.False(Form.DllCheckBox.Enabled OrElse Form.SimCheckBox.Enabled)
    Assert.True(Form.DoneLabel.Visible)
  End Sub

End Class
