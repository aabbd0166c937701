''' <summary>
''' Base of every test: a new working folder with its own AppData, no simulator, scenery or C++
''' values in the registry, a new status window, and Form1 started as the program builds it, its
''' message boxes and dialogs answered and their captions recorded.
''' </summary>
Public MustInherit Class Harness
  Implements IDisposable

  Protected Const TwoAreas As String = "[General]" & vbCrLf & "Title=FS Scenery" & vbCrLf & vbCrLf &
    "[Area.001]" & vbCrLf & "Title=Default Terrain" & vbCrLf & "Local=Scenery\World" & vbCrLf & "Layer=1" & vbCrLf & "Active=TRUE" & vbCrLf & "Required=TRUE" & vbCrLf & vbCrLf &
    "[Area.002]" & vbCrLf & "Title=Other" & vbCrLf & "Local=Addon Scenery\Other" & vbCrLf & "Layer=2" & vbCrLf & "Active=TRUE" & vbCrLf & "Required=FALSE" & vbCrLf
  Protected Const Mesh24 As String = "[TERRAIN]" & vbCrLf & "MESH_RESOLUTION=24" & vbCrLf & "[GRAPHICS]" & vbCrLf & "TEXTURE_MAX_LOAD=1024" & vbCrLf

  Protected ReadOnly Temp As String = Path.Combine(Path.GetTempPath(), "calravia-" & Guid.NewGuid().ToString("N"))
  Protected ReadOnly Captions As New List(Of String)
  ''' <summary>The answer to each message box or dialog, by its caption.</summary>
  Protected Answer As Func(Of String, DialogResult) = Function(caption) DialogResult.OK
  Protected Form As CalraVia.Form1
  ''' <summary>Simulator root, the scenery.cfg folder and the folder of dll.xml and the .cfg.</summary>
  Protected Root, SceneryDir, CfgDir As String
  Private ReadOnly ticker As New Timer With {.Interval = 50}
  Private ReadOnly answered As New List(Of Form)

  Sub New()
    Clear()
    Directory.CreateDirectory(Temp)
    Environment.CurrentDirectory = Temp
    Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Temp, "AppData"))
    CalraVia.My.MyProject.Forms.Form2 = Nothing
    AddHandler ticker.Tick, AddressOf AnswerOpenForms
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ticker.Stop()
    If Form IsNot Nothing Then Form.Dispose()
    Environment.CurrentDirectory = Path.GetTempPath()
    Directory.Delete(Temp, True)
    Clear()
  End Sub

  ''' <summary>Removes the registry values and shared folders that the tests lay out.</summary>
  Private Shared Sub Clear()
    For Each hive In {Registry.LocalMachine, Registry.CurrentUser}
      For Each key In {"Software\WelreVik", "Software\Microsoft\Microsoft Games", "Software\DovetailGames", "Software\Lockheed Martin", "Software\Microsoft\VisualStudio"}
        hive.DeleteSubKeyTree(key, False)
      Next
    Next
    For Each folder In {Common("Microsoft"), Common("Lockheed Martin"), Documents("Flight Simulator X Files"), Documents("Prepar3D v4 Files")}
      If Directory.Exists(folder) Then Directory.Delete(folder, True)
    Next
  End Sub

  Protected Shared Function Common(folder As String) As String
    Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), folder)
  End Function

  Protected Shared Function Documents(folder As String) As String
    Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), folder)
  End Function

  Protected Shared Sub SetValue(hive As RegistryKey, key As String, name As String, value As Object)
    Using opened = hive.CreateSubKey(key)
      opened.SetValue(name, value)
      opened.Flush()
    End Using
  End Sub

  ''' <summary>Writes LHSprodact.ini in the working folder: the five lines, then the options.</summary>
  Protected Sub Ini(platform As String, type As String, dll As String, ParamArray options As String())
    File.WriteAllLines(Path.Combine(Temp, "LHSprodact.ini"), {"Scenery=Sample", "Folder=SampleFolder", "Dll=" & dll, "Platform=" & platform, "Type=" & type}.Concat(options))
  End Sub

  ''' <summary>
  ''' Lays out an installed simulator as Form1 looks for it: the registry value naming Root, the
  ''' exe, scenery.cfg, and for every platform but FS9 the main .cfg and the C++ 2010 x86 value.
  ''' FSXSE is laid out standalone unless coExistence says otherwise.
  ''' </summary>
  Protected Sub Lay(platform As String, Optional scenery As String = TwoAreas, Optional cfg As String = Mesh24, Optional coExistence As String = "0")
    Dim hive = Registry.LocalMachine, key = "Software\Microsoft\Microsoft Games\Flight Simulator\10.0", name = "SetupPath", exe = "fsx.exe", folder = "Microsoft\FSX", cfgName = "fsx.cfg"
    Root = Path.Combine(Temp, "Sim")
    Select Case platform
      Case "FS9"
        key = "Software\Microsoft\Microsoft Games\Flight Simulator\9.0" : name = "EXE Path" : exe = "fs9.exe"
      Case "FSXSE"
        key = "Software\DovetailGames\FSX" : name = "Install_Path"
        SetValue(Registry.CurrentUser, "Software\Microsoft\Microsoft Games\Flight Simulator - Steam Edition", "Co-Existence", coExistence)
        If coExistence = "1" Then folder = "Microsoft\FSX-SE" : cfgName = "fsx_se.cfg"
      Case "P3D4"
        hive = Registry.CurrentUser : key = "Software\Lockheed Martin\Prepar3D v4" : name = "AppPath" : exe = "Prepar3D.exe"
        folder = "Lockheed Martin\Prepar3D v4" : cfgName = "Prepar3D.cfg"
    End Select
    SetValue(hive, key, name, Root)
    Directory.CreateDirectory(Root)
    File.Copy(GetType(CalraVia.Form1).Assembly.Location, Path.Combine(Root, exe))
    SceneryDir = If(platform = "FS9", Root, Common(folder))
    CfgDir = Path.Combine(Temp, "AppData", folder)
    Directory.CreateDirectory(SceneryDir)
    If scenery IsNot Nothing Then File.WriteAllText(Path.Combine(SceneryDir, "scenery.cfg"), scenery)
    If platform = "FS9" Then Return
    SetValue(Registry.LocalMachine, "Software\Microsoft\VisualStudio\10.0\VC\VCRedist\x86", "Installed", 1)
    Directory.CreateDirectory(CfgDir)
    If cfg IsNot Nothing Then File.WriteAllText(Path.Combine(CfgDir, cfgName), cfg)
  End Sub

  ''' <summary>Creates Form1 and shows it, which runs the whole pass of Form1_Shown.</summary>
  Protected Sub Start()
    If Form IsNot Nothing Then Form.Dispose()
    Form = New CalraVia.Form1()
    ticker.Start()
    Form.Show()
  End Sub

  Protected Shared ReadOnly Property Log As String
    Get
      Return CalraVia.My.MyProject.Forms.Form2.StatusBar.Text
    End Get
  End Property

  ''' <summary>A file as the program left it, its line ends made LF.</summary>
  Protected Shared Function Text(file As String) As String
    Return IO.File.ReadAllText(file).Replace(vbCr, "")
  End Function

  Protected Function SceneryCfg() As String
    Return Text(Path.Combine(SceneryDir, "scenery.cfg"))
  End Function

  ''' <summary>Starts the built program in a child process in the working folder.</summary>
  Protected Function Launch(Optional arguments As String = "") As Process
    Return Process.Start(New ProcessStartInfo("mono", """" & GetType(CalraVia.Form1).Assembly.Location & """ " & arguments) With {.WorkingDirectory = Temp, .UseShellExecute = False})
  End Function

  ''' <summary>Waits until the condition holds, at most the given seconds; a file being rewritten counts as not yet.</summary>
  Protected Shared Sub WaitUntil(condition As Func(Of Boolean), seconds As Integer)
    Dim deadline = DateTime.Now.AddSeconds(seconds)
    Do While DateTime.Now < deadline
      Try
        If condition() Then Return
      Catch ex As IOException
      End Try
      Threading.Thread.Sleep(200)
    Loop
  End Sub

  Private Sub AnswerOpenForms(sender As Object, e As EventArgs)
    For Each shown In Application.OpenForms.Cast(Of Form).ToList()
      If shown.Modal AndAlso Not answered.Contains(shown) Then
        answered.Add(shown)
        Captions.Add(shown.Text)
        ' Answered OK, a form's accept button is clicked as a user would: a file dialog returns
        ' OK only from its own Save button.
        If Answer(shown.Text) = DialogResult.OK AndAlso shown.AcceptButton IsNot Nothing Then
          shown.AcceptButton.PerformClick()
        Else
          shown.DialogResult = Answer(shown.Text)
        End If
      End If
    Next
  End Sub

End Class
