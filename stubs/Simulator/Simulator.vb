' Stand-in for an installed flight simulator, which cannot be had on these machines. It is not the
' simulator: `mono Simulator.exe PLATFORM ROOT` only lays out, for one platform, the registry values
' and files that CalraVia's Form1 reads, with ROOT as the simulator's root folder. Run it with
' MONO_IOMAP=all, as the program itself, so that the Windows paths below work.
Module Simulator

  Sub Main(args As String())
    Dim platform = args(0), root = Path.GetFullPath(args(1))
    Dim hive = Registry.LocalMachine, name = "SetupPath", exe = "Prepar3D.exe", cfg = "Prepar3D"
    Dim key = "", folder = "", documents = ""
    Select Case platform
      Case "FS9"
        key = "Software\Microsoft\Microsoft Games\Flight Simulator\9.0" : name = "EXE Path" : exe = "fs9.exe"
      Case "FSX", "FSXSE"
        key = "SOFTWARE\Microsoft\Microsoft Games\flight simulator\10.0" : exe = "fsx.exe" : cfg = "fsx"
        folder = "Microsoft\FSX" : documents = "Flight Simulator X Files"
        If platform = "FSXSE" Then
          key = "SOFTWARE\DovetailGames\FSX" : name = "Install_Path"
          Save(Registry.CurrentUser, "Software\Microsoft\Microsoft Games\Flight Simulator - Steam Edition", "Co-Existence", "0")
        End If
      Case "P3D"
        key = "SOFTWARE\LockheedMartin\Prepar3D" : folder = "Lockheed Martin\Prepar3D" : documents = "Prepar3D Files"
      Case "P3D2", "P3D3", "P3D4"
        Dim version = "v" & platform.Substring(3)
        key = "SOFTWARE\Lockheed Martin\Prepar3D " & version : folder = "Lockheed Martin\Prepar3D " & version : documents = "Prepar3D " & version & " Files"
        If platform = "P3D4" Then hive = Registry.CurrentUser : name = "AppPath"
      Case Else
        Console.Error.WriteLine("Usage: Simulator.exe FS9|FSX|FSXSE|P3D|P3D2|P3D3|P3D4 ROOT")
        Environment.Exit(2)
    End Select

    Save(hive, key, name, root)
    Directory.CreateDirectory(root)
    File.Copy(Reflection.Assembly.GetExecutingAssembly().Location, Path.Combine(root, exe), True)
    Console.WriteLine("Wrote " & Path.Combine(root, exe))

    Dim sceneryFolder = If(platform = "FS9", root, Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), folder))
    Write(sceneryFolder, "scenery.cfg", "[General]", "Title=FS Scenery", "",
          "[Area.001]", "Title=Default Terrain", "Local=Scenery\World", "Layer=1", "Active=TRUE", "Required=TRUE", "",
          "[Area.002]", "Title=Default Scenery", "Local=Scenery\Base", "Layer=2", "Active=TRUE", "Required=TRUE")
    If platform = "FS9" Then Return

    Save(Registry.LocalMachine, "SOFTWARE\Microsoft\VisualStudio\10.0\VC\VCRedist\x86", "Installed", 1)
    Write(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), folder), cfg & ".cfg",
          "[TERRAIN]", "MESH_RESOLUTION=24", "", "[GRAPHICS]", "TEXTURE_MAX_LOAD=1024")
    Dim documentsFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), documents)
    Directory.CreateDirectory(documentsFolder)
    Console.WriteLine("Made " & documentsFolder)
  End Sub

  ''' <summary>Sets one registry value and writes it to disk at once.</summary>
  Private Sub Save(hive As RegistryKey, key As String, name As String, value As Object)
    Using opened = hive.CreateSubKey(key)
      opened.SetValue(name, value)
      opened.Flush()
    End Using
    Console.WriteLine("Set " & hive.Name & "\" & key & " " & name & " = " & value.ToString())
  End Sub

  ''' <summary>Writes a file with these lines, unless the file is there.</summary>
  Private Sub Write(folder As String, file As String, ParamArray lines As String())
    Dim target = Path.Combine(folder, file)
    If IO.File.Exists(target) Then Return
    Directory.CreateDirectory(folder)
    IO.File.WriteAllLines(target, lines)
    Console.WriteLine("Wrote " & target)
  End Sub

End Module
