' Every step runs inside the Shown event. Form1_Shown reads the ini, checks the product's registry
' record and finds the simulator. It then hands off to uninstall or textureset2048, or does the
' dll.xml, scenery.cfg and simulator .cfg work itself. logon, uninstall, textureset2048 and the
' button and checkbox handlers all read fields filled by that pass, so they depend on it having
' run first. Each file edit follows one order: read all lines, copy the original to a backup named
' with launchStamp, delete the original, write the new content. Short user messages go to
' InformationBar and the full trace goes to Form2.StatusBar, which SaveLogButton saves.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Reflection

''' <summary>
''' Main window of the configurator. Form1_Shown does the whole install in one pass: it reads
''' LHSprodact.ini, checks the registry, finds the simulator, edits dll.xml and scenery.cfg, then
''' checks the simulator .cfg. The fields below hold what that pass found, and the uninstall,
''' texture and log handlers read them afterwards.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Roaming AppData folder. The dll.xml and simulator .cfg folders, and the WelreVik logger ini,
    ''' are built under it.
    ''' </summary>
    Private appDataRoot As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    Private sceneryName As String
    Private folderName As String
    ''' <summary>
    ''' Text after the Dll= key in the ini. An empty value skips all dll.xml work, and logon then
    ''' disables the logging checkboxes.
    ''' </summary>
    Private dllName As String
    Private platformName As String
    Private platformNameLong As String
    ''' <summary>
    ''' Text after the Type= key. The checks below accept only Payware, Freeware and Texture2048,
    ''' with exact case, and Texture2048 switches the run to textureset2048.
    ''' </summary>
    Private typeName As String
    ''' <summary>
    ''' Simulator root folder. It comes from the registry or the folder picker and always ends in a
    ''' backslash once the platform branch has run.
    ''' </summary>
    Private FSrootRegVal As String
    ''' <summary>
    ''' Folder that holds dll.xml and the simulator's own .cfg file. It is never set on FS9, and
    ''' every use of it sits behind a test that excludes FS9.
    ''' </summary>
    Private dllXMLlocation As String
    ''' <summary>
    ''' Folder that holds scenery.cfg, always ending in a backslash, so "scenery.cfg" and the backup
    ''' names can be appended directly. On FS9 it equals the simulator root.
    ''' </summary>
    Private CFGDataRoot As String
    ''' <summary>
    ''' Base name of the simulator .cfg without extension: fsx, fsx_se or Prepar3D. Combined with
    ''' dllXMLlocation for the mesh check and the texture check.
    ''' </summary>
    Private fsxCFGfile As String
    ''' <summary>
    ''' Suffix added to each product registry value name. It is empty for FSX, so that platform
    ''' reads the bare names.
    ''' </summary>
    Private keyExtension As String

    ''' <summary>
    ''' Minute stamp shared by every backup and log name made in this run. The delete-before-copy
    ''' steps exist because two runs in the same minute produce identical names.
    ''' </summary>
    Private launchStamp As String
    ''' <summary>
    ''' Twelve-line template written when dll.xml is missing. The array is sized 11, so indices 0 to
    ''' 11 are all filled below.
    ''' </summary>
    Private newDLLxml(11) As String
    Private answer As System.Windows.Forms.DialogResult
    ''' <summary>
    ''' Folder name under My Documents where SimConnect.ini lives. It is set by logon and read by
    ''' SimCheckBox_CheckedChanged.
    ''' </summary>
    Private platformDocumentsDirectory As String
    ''' <summary>
    ''' 1 when the ini has a "library" line. It makes the scenery.cfg step warn if the library pack
    ''' entry is absent.
    ''' </summary>
    Private libraryCheck As Integer = 0
    ''' <summary>
    ''' 1 when the ini has a "MAS" line. Adds the second TALDELOR_MAS block to scenery.cfg.
    ''' </summary>
    Private MAS As Integer = 0
    ''' <summary>
    ''' "9" for FS9 and "X" for every other platform. Appended to the TALDELOR_MAS title and folder.
    ''' </summary>
    Private MASend As String = ""
    Private NoExit As Integer = 0
    ''' <summary>
    ''' Raw Co-Existence registry value for FSXSE. "0" and "1" pick the folder set, and any other
    ''' value stops the run.
    ''' </summary>
    Private SteamRegValCoEx As String
    Private result As Integer

    Public Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Long)

    ''' <summary>
    ''' Runs the whole configuration once, in a fixed order of stages: ini parse, product registry
    ''' check, type check, administrator warning, simulator detection, then uninstall, texture check
    ''' or install. Each stage reads fields set by an earlier one, so the stages cannot be
    ''' reordered. Every failure path shows a message box, opens the support forum in the browser,
    ''' enables ExitButton and returns, so all later stages are skipped. The normal end enables
    ''' ExitButton as well.
    ''' </summary>
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        VersionLabel.Text = "v1.93 Build 20171101"
        Form2.StatusBar.AppendText("Initializing software " + VersionLabel.Text + vbCrLf + " " + vbCrLf)
        InformationBar.AppendText("Initializing software " + VersionLabel.Text + vbCrLf + " " + vbCrLf)

        ' The format gives year, month, day, hour and minute with no seconds, so backups made by
        ' two runs within the same minute share one name.
        launchStamp = DateTime.Now.ToString("yyyyMMdd_HHmm")
        Form2.StatusBar.AppendText("Program launched at (YearMonthDay_HourMinute) : " + launchStamp + vbCrLf)

        ' The ini is looked for in the process's current working directory, which is not always
        ' the folder of the executable.
        Dim currDir As String = My.Computer.FileSystem.CurrentDirectory
        Form2.StatusBar.AppendText("Program launched in : " + currDir + vbCrLf)

        ' Check if the ini file can be found
        If My.Computer.FileSystem.FileExists(currDir + "\LHSprodact.ini") Then
            Form2.StatusBar.AppendText("Ini file found" + vbCrLf)

            Dim lines() As String = File.ReadAllLines(currDir + "\LHSprodact.ini")

            ' The first five lines are read by position, and each loses a fixed key prefix: 8
            ' characters for Scenery=, 7 for Folder=, 4 for Dll=, 9 for Platform= and 5 for Type=.
            ' Example: "Folder=ABC" has length 10, so Mid(s, 8, 3) gives "ABC". The key text is
            ' never checked, so the lines must stay in this order. An ini with fewer than five
            ' lines throws on lines(4).
            sceneryName = Mid(lines(0), 9, lines(0).Length - 8)
            folderName = Mid(lines(1), 8, lines(1).Length - 7)
            dllName = Mid(lines(2), 5, lines(2).Length - 4)
            platformName = Mid(lines(3), 10, lines(3).Length - 9) 'FS9/FSX/P3D/P3D2/P3D3
            typeName = Mid(lines(4), 6, lines(4).Length - 5) 'Freeware/Payware/texture2048

            ' keyExtension becomes the suffix of the registry value names read below, and MASend
            ' picks the variant of the optional extra scenery block. Any code not listed here
            ' stops the run with error 428. Supporting a new platform therefore means adding a
            ' case here and a detection branch further down.
            Select Case platformName
                Case "FS9"
                    keyExtension = "FS9"
                    platformNameLong = "Flight Simulator 2004"
                    MASend = "9"
                Case "P3D"
                    keyExtension = "P3D"
                    platformNameLong = "Prepar3D 1.x"
                    MASend = "X"
                Case "FSX"
                    keyExtension = ""
                    platformNameLong = "Flight Simulator X"
                    MASend = "X"
                Case "P3D2"
                    keyExtension = "P3D2"
                    platformNameLong = "Prepar3D 2.x"
                    MASend = "X"
                Case "P3D3"
                    keyExtension = "P3D3"
                    platformNameLong = "Prepar3D 3.x"
                    MASend = "X"
                Case "FSXSE"
                    keyExtension = "FSXSE"
                    platformNameLong = "Flight Simulator X - Steam Edition"
                    MASend = "X"
                Case "P3D4"
                    keyExtension = "P3D4"
                    platformNameLong = "Prepar3D 4.x"
                    MASend = "X"
                Case Else
                    Form2.StatusBar.AppendText("Error 428. Can not recognize the Platform: " + platformName + vbCrLf)
                    InformationBar.AppendText("Error 428! Inconsistent data in LHSprodact.ini!" + vbCrLf)
                    System.Windows.Forms.MessageBox.Show("Error 428! Inconsistent data in LHSprodact.ini! Program will be closed!" + vbCrLf + "The LHSprodact.ini may be corrupted", "Inconsistent data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Process.Start("http://support.example/forum/index.php?board=12.0")
                    ExitButton.Enabled = True
                    Exit Sub
            End Select

            Me.Text = "WelreVik - Scenery Configurator " + sceneryName + " " + platformName
            Label2.Text = "This program will configure your " + sceneryName + " airport scenery for " + platformNameLong

            ' Optional flags are whole ini lines, found by Array.IndexOf with an exact,
            ' case-sensitive match. They may stand on any line, and a line with extra spaces or
            ' different case does not count.
            Dim serviceargument As Integer = Array.IndexOf(lines, "service")
            If serviceargument <> -1 Then
                Form2.StatusBar.AppendText("Service mode ON" + vbCrLf)
                SaveLogButton.Visible = True
                LogsBox.Visible = True
                NoExit = 1
            End If

            Dim statusbarargument As Integer = Array.IndexOf(lines, "statusbar")
            If statusbarargument <> -1 Then
                Form2.StatusBar.Visible = True
                Form2.Visible = True
                ' Form2 holds the detailed log. It is placed 620 pixels right of this window at
                ' the same top, and Me.Activate gives focus back to the main window.
                Form2.Left = Me.Left + 620
                Form2.Top = Me.Top
                Me.Activate()
                Form2.StatusBar.Visible = True
                Form2.StatusBar.AppendText("StatusBar ON" + vbCrLf)
                NoExit = 1
            End If

            Dim logoptionargument As Integer = Array.IndexOf(lines, "logoption")
            If logoptionargument <> -1 Then
                Form2.StatusBar.AppendText("Log option ON" + vbCrLf)
                NoExit = 1
                ' logon runs here, before simulator detection. It uses only dllName, platformName,
                ' launchStamp and appDataRoot, all of which are set by this point.
                logon()
            End If

            Dim libraryneeded As Integer = Array.IndexOf(lines, "library")
            If libraryneeded <> -1 Then
                Form2.StatusBar.AppendText("Library base pack neccessary." + vbCrLf)
                libraryCheck = 1
            End If

            Dim MASneeded As Integer = Array.IndexOf(lines, "MAS")
            If MASneeded <> -1 Then
                Form2.StatusBar.AppendText("Landmarks pack. Will activate MAS too in scenery.cfg" + vbCrLf)
                MAS = 1
            End If

            Form2.StatusBar.AppendText("Scenery=" + sceneryName + vbCrLf + "Folder=" + folderName + vbCrLf + "Dll=" + dllName + vbCrLf + "Platform=" + platformName + vbCrLf + "Type=" + typeName + vbCrLf)
        Else
            ' Throw error
            Form2.StatusBar.AppendText("Error 420. LHSprodtact.ini was not found." + vbCrLf)
            InformationBar.AppendText("Error 420! - LHSprodtact.ini was not found" + vbCrLf)
            System.Windows.Forms.MessageBox.Show("Error 420! Could NOT find the LHSproductact.ini file! The program will stop!", "No ini file found", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Process.Start("http://support.example/forum/index.php?board=12.0")
            ExitButton.Enabled = True
            Exit Sub

        End If

        'Is it a real purchased copy?
        'if yes, then proceed 
        'if not, then show a message about it. Exit from the program.

        Dim regtest As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\WelreVik\" + sceneryName + "\", "Reg" + keyExtension, Nothing)
        Form2.StatusBar.AppendText(sceneryName + " " + keyExtension + " regcode: " & regtest & vbCrLf)

        'HKEY_LOCAL_MACHINE\Software\WelreVik\Cleveland_Cuyahoga\!RegCodeFS9

        Dim installationdirect As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\WelreVik\" + sceneryName + "\", "InstDirect" + keyExtension, Nothing)
        Form2.StatusBar.AppendText(sceneryName + " " + keyExtension + " installation directory: " & installationdirect & vbCrLf)

        Dim datest As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\WelreVik\" + sceneryName + "\", "Date" + keyExtension, Nothing)
        Form2.StatusBar.AppendText(sceneryName + " " + keyExtension + " installation date: " & datest & vbCrLf)

        Dim versiontest As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\WelreVik\" + sceneryName + "\", "Ver" + keyExtension, Nothing)
        Form2.StatusBar.AppendText(sceneryName + " " + keyExtension + " version: " & versiontest & vbCrLf)

        ' Only Payware is gated. Its registration value must exist and must not be "banned". A
        ' Nothing Object compares equal to "" in VB, so a missing value fails the test just like
        ' an empty one. Freeware passes unchecked. Texture2048 only changes the label here and
        ' later diverts to textureset2048. Any other spelling, including different case, stops
        ' with error 422.
        If typeName = "Payware" Then
            Me.Size = New System.Drawing.Size(607, 335)
            ' Check if regcode exist, meaning the instalaltion was genuine
            If regtest = "" Or regtest = "banned" Then
                Form2.StatusBar.AppendText("Error 416. Not genuine installation" + vbCrLf)
                System.Windows.Forms.MessageBox.Show("Error 416. False genuine test." + vbCrLf, "Error 416", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Process.Start("http://support.example/forum/index.php?board=12.0")
                ExitButton.Enabled = True
                Exit Sub
            End If
        ElseIf typeName = "Freeware" Then
            'Nothing happens

        ElseIf typeName = "Texture2048" Then
            Form2.StatusBar.AppendText("Texture pack 2048 enabled." + vbCrLf)
            Label2.Text = "This program will check if your " + platformName + " setting is correct for higher resolution texture."

        Else
            Form2.StatusBar.AppendText("Error 422. Can not recognize the type (Payware/Freeware). " + platformName + vbCrLf)
            InformationBar.AppendText("Error 422! Inconsistent data in LHSprodact.ini!" + vbCrLf)
            System.Windows.Forms.MessageBox.Show("Error 422! Inconsistent data in LHSprodact.ini! Program will be closed!" + vbCrLf + "The LHSprodact.ini may be corrupted", "Inconsistent data", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Process.Start("http://support.example/forum/index.php?board=12.0")
            ExitButton.Enabled = True
            Exit Sub
        End If

        '#### Take the application data location

        Form2.StatusBar.AppendText("AppData root: " + appDataRoot + vbCrLf)
        Form2.StatusBar.AppendText("OSFullName :" + My.Computer.Info.OSFullName + vbCrLf)

        ' Is the program launched as administrator
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

            ' The administrator test only decides which message is shown; the run continues in
            ' both branches.
            Form2.StatusBar.AppendText("System is used as Administrator" + vbCrLf)

        Else
            Form2.StatusBar.AppendText("System is NOT used as Administrator!" + vbCrLf)
            InformationBar.AppendText("System is NOT used as Administrator!" + vbCrLf)
            System.Windows.Forms.MessageBox.Show("You are not running this activator program as Administrator! This may cause that the activator can not write into some files!" + vbCrLf + "If after this installation you have problems with the scenery please re-run the CalraVia.exe with administrator rights.", "Not Administrator", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' Check if there is a record in the registry for FS root directory
        ProgressBar1.Value = 10

        ' Each platform branch follows one pattern. It reads the root from the registry, falls
        ' back to the folder picker, forces a trailing backslash, requires the simulator
        ' executable and logs its version. It then sets dllXMLlocation, fsxCFGfile and CFGDataRoot
        ' and requires scenery.cfg in CFGDataRoot. The machine hive is tried before the user hive,
        ' except on P3D4.
        If platformName = "FSX" Then
            FSrootRegVal = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Microsoft Games\flight simulator\10.0\", "SetupPath", Nothing)
            ' A String compared with "" is also True when it holds Nothing, which is what GetValue
            ' returns for a missing key or value. One test therefore covers both cases.
            If FSrootRegVal = "" Then
                Form2.StatusBar.AppendText("Could not find FS root in HKEY_LOCAL_MACHINE\Software\Microsoft\Microsoft Games\Flight Simulator\10.0. Now we try HKEY_CURRENT_USER" + vbCrLf)
                ' Try in the HKEY_CORRENT_USER
                FSrootRegVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Microsoft Games\Flight Simulator\10.0", "SetupPath", Nothing)
                If FSrootRegVal = "" Then
                    Form2.StatusBar.AppendText("Error 421. Could not find the FS root directory. Throwing error.")
                    InformationBar.AppendText("Error 421! " + platformName + "directory was not found." + vbCrLf)
                    System.Windows.Forms.MessageBox.Show("Error 421 : Could NOT find the FS root directory value in the Registry." + vbCrLf + "In the next windows please Select the " + platformName + " root directory!", "No FS root directory", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' The picker starts at Program Files. Whatever SelectedPath holds afterwards
                    ' is taken as the root without a test here; the executable check below is what
                    ' rejects a wrong folder.
                    FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
                    FolderBrowserDialog1.ShowDialog()
                    FSrootRegVal = FolderBrowserDialog1.SelectedPath
                End If
            End If

            ' HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Microsoft Games\flight simulator
            If Strings.Right(FSrootRegVal, 1) <> "\" Then
                ' Example: "D:\Sim" becomes "D:\Sim\". Later code joins names to the root with
                ' plain concatenation as well as Path.Combine, so the slash must be there.
                FSrootRegVal = FSrootRegVal + "\"
            End If
            Form2.StatusBar.AppendText("FS root from registry: " + FSrootRegVal + vbCrLf)


            ' Check if the fsx.exe is exists in the root directory
            If Not My.Computer.FileSystem.FileExists(Path.Combine(FSrootRegVal, "fsx.exe")) Then
                InformationBar.AppendText("Error 419 - FSX.EXE missing!" + vbCrLf)
                Form2.StatusBar.AppendText("Error 419 - FSX.EXE missing! Throwing error and exiting." + vbCrLf)
                System.Windows.Forms.MessageBox.Show("Error 419. FSX.EXE was NOT found!" + vbCrLf + "The FAQ webpage will be opened when you click okay!", "Error319", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Process.Start("http://support.example/forum/index.php?board=12.0")
                ExitButton.Enabled = True
                Exit Sub
            End If

            Dim FSXversionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(Path.Combine(FSrootRegVal, "fsx.exe"))
            Form2.StatusBar.AppendText("FSX.exe version : " + FSXversionInfo.ProductVersion + vbCrLf)

            ' The ProductVersion text must contain "sp2" or "Xpack", matched case-sensitively.
            ' Otherwise the user is only warned and installation carries on.
            If Not (FSXversionInfo.ProductVersion.IndexOf("sp2") <> -1) Then
                ' If not FSX SP2 or acceleration
                If Not (FSXversionInfo.ProductVersion.IndexOf("Xpack") <> -1) Then
                    ' If not found SP2 or Xpack in verion number
                    System.Windows.Forms.MessageBox.Show("Your FSX seems not to be SP2 or Acceleration! The scenery is designed and tested for FSX SP2/Acceleration!" + vbCrLf + "Please update your FSX to SP2", "FSX version", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Form2.StatusBar.AppendText("Throwing error about not SP2 or Acceleration." + vbCrLf)
                    InformationBar.AppendText("FSX is not SP2 or acceleration!" + vbCrLf)
                End If
            End If
            ' dll.xml and fsx.cfg come from the user's roaming AppData, while scenery.cfg comes
            ' from the all-users common application data folder. The trailing backslash in the
            ' Combine argument lets "scenery.cfg" be appended directly.
            dllXMLlocation = appDataRoot + "\Microsoft\FSX"
            fsxCFGfile = "fsx"
            CFGDataRoot = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Microsoft\FSX\")
            Form2.StatusBar.AppendText("CFGData root: " + CFGDataRoot + vbCrLf)

            If Not My.Computer.FileSystem.FileExists(CFGDataRoot + "scenery.cfg") Then
                Form2.StatusBar.AppendText("Error 417. scenery.cfg NOT found" + vbCrLf)
                InformationBar.AppendText("Error 417. scenery.cfg was not found!" + vbCrLf)
                System.Windows.Forms.MessageBox.Show("Error 417. scenery.cfg was not found!" + vbCrLf + "The FAQ webpage will be opened when you click okay!", "Error 417", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Process.Start("http://support.example/forum/index.php?board=12.0")
                ExitButton.Enabled = True
                Exit Sub
            Else
                Form2.StatusBar.AppendText("scenery.cfg found here: " + CFGDataRoot + vbCrLf)
            End If

            ProgressBar1.Value = 20

        ElseIf platformName = "FSXSE" Then
            ' FSX SE
            FSrootRegVal = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\DovetailGames\FSX\", "Install_Path", Nothing)
            If FSrootRegVal = "" Then
                Form2.StatusBar.AppendText("Could not find FSX-SE root in HKEY_LOCAL_MACHINE\SOFTWARE\DovetailGames\FSX. Now we try HKEY_CURRENT_USER" + vbCrLf)
                ' Try in the HKEY_CORRENT_USER
                FSrootRegVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\DovetailGames\FSX", "Install_Path", Nothing)
                If FSrootRegVal = "" Then
                    Form2.StatusBar.AppendText("Error 421. Could not find the FSX-SE root directory. Throwing error.")
                    InformationBar.AppendText("Error 421! " + platformName + "directory was not found." + vbCrLf)
                    System.Windows.Forms.MessageBox.Show("Error 421 : Could NOT find the FSX-SE root directory value in the Registry." + vbCrLf + "In the next windows please Select the " + platformName + " root directory!", "No FS root directory", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
                    FolderBrowserDialog1.ShowDialog()
                    FSrootRegVal = FolderBrowserDialog1.SelectedPath
                End If
            End If

            If Strings.Right(FSrootRegVal, 1) <> "\" Then
                FSrootRegVal = FSrootRegVal + "\"
            End If
            Form2.StatusBar.AppendText("FSX-SE root from registry: " + FSrootRegVal + vbCrLf)


            ' Check if the fsx.exe is exists in the root directory
            If Not My.Computer.FileSystem.FileExists(Path.Combine(FSrootRegVal, "fsx.exe")) Then
                InformationBar.AppendText("Error 419 - FSX.EXE missing!" + vbCrLf)
                Form2.StatusBar.AppendText("Error 419 - FSX.EXE missing! Throwing error and exiting." + vbCrLf)
                System.Windows.Forms.MessageBox.Show("Error 419. FSX.EXE was NOT found!" + vbCrLf + "The FAQ webpage will be opened when you click okay!", "Error319", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Process.Start("http://support.example/forum/index.php?board=12.0")
                ExitButton.Enabled = True
                Exit Sub
            End If

            Dim FSXversionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(Path.Combine(FSrootRegVal, "fsx.exe"))
            Form2.StatusBar.AppendText("FSX.exe version : " + FSXversionInfo.ProductVersion + vbCrLf)

            ' Check if FSXSE standalone, or side-by-side
            SteamRegValCoEx = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Microsoft Games\Flight Simulator - Steam Edition", "Co-Existence", Nothing)
            If SteamRegValCoEx = "" Then
                Form2.StatusBar.AppendText("Could not find the Co-Existence key in HKEY_CURRENT_USER we will try HKEY_LOCAL_MACHINE" + vbCrLf)
                SteamRegValCoEx = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Microsoft Games\Flight Simulator - Steam Edition", "Co-Existence", Nothing)
            End If

            Select Case SteamRegValCoEx
                Case "0"
                    ' Standalone
                    Form2.StatusBar.AppendText("According the HKEY_CURRENT_USER\Software\Microsoft\Microsoft Games\Flight Simulator - Steam Edition / Co-Existence key this is a standalone install" + vbCrLf)
                    InformationBar.AppendText("It seems FSX-Steam edition is installed as standalone (no MS-FSX), we will edit the [ProgramData]\Microsoft\FSX\scenery.cfg and we will check the fsx.cfg" + vbCrLf)
                    CFGDataRoot = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Microsoft\FSX\")
                    fsxCFGfile = "fsx"
                    dllXMLlocation = appDataRoot + "\Microsoft\FSX"
                Case "1"
                    ' Side-by-side
                    Form2.StatusBar.AppendText("According the HKEY_CURRENT_USER\Software\Microsoft\Microsoft Games\Flight Simulator - Steam Edition / Co-Existence key this is a side-by-side install" + vbCrLf)
                    InformationBar.AppendText("It seems FSX-Steam edition is installed as side-by-side with MS-FSX, we will edit the [ProgramData]\Microsoft\FSX-SE\scenery.cfg and we will check the fsx_se.cfg" + vbCrLf)
                    CFGDataRoot = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Microsoft\FSX-SE\")
                    fsxCFGfile = "fsx_se"
                    dllXMLlocation = appDataRoot + "\Microsoft\FSX-SE"
                Case Else
                    ' Throw error
                    InformationBar.AppendText("Error 427. Can not be determined if Steam Edition is standalone or side-by-side version" + vbCrLf)
                    Form2.StatusBar.AppendText("Error 427. Can't determine if FSX-Steam is standalon or side-by-side")
                    System.Windows.Forms.MessageBox.Show("Error 427. Not known if FSX-Steam edition is installed together (side-by-side) with MS-FSX (Disc version)!" + vbCrLf + "To avoid any conflict, the scenery.cfg, fsx.cfg and dll.xml will not be overwritten." + vbCrLf + "The FAQ webpage will be opened when you click okay!" + vbCrLf + "In the meanwhile you can also send our regards to Dovetail that they are messing with MS-FSX registry entries in case of single install!", "Error 427", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Process.Start("http://support.example/forum/index.php?board=12.0")
                    ExitButton.Enabled = True
                    Exit Sub
            End Select

            Form2.StatusBar.AppendText("CFGData root: " + CFGDataRoot + vbCrLf)
            If Not My.Computer.FileSystem.FileExists(CFGDataRoot + "scenery.cfg") Then
                Form2.StatusBar.AppendText("Error 417. scenery.cfg NOT found" + vbCrLf)
                InformationBar.AppendText("Error 417. scenery.cfg was not found!" + vbCrLf)
                System.Windows.Forms.MessageBox.Show("Error 417. scenery.cfg was not found!" + vbCrLf + "The FAQ webpage will be opened when you click okay!", "Error 417", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Process.Start("http://support.example/forum/index.php?board=12.0")
                ExitButton.Enabled = True
                Exit Sub
            Else
                Form2.StatusBar.AppendText("scenery.cfg found here: " + CFGDataRoot + vbCrLf)
            End If

            ProgressBar1.Value = 20

        ElseIf platformName = "FS9" Then

            ' FS9 stores its root under the value name "EXE Path" rather than SetupPath, with the
            ' same HKLM-then-HKCU fallback as the other branches.
            FSrootRegVal = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Microsoft Games\Flight Simulator\9.0", "EXE Path", Nothing)
            If FSrootRegVal = "" Then
                Form2.StatusBar.AppendText("Could not find FS root in HKEY_LOCAL_MACHINE\Software\Microsoft\Microsoft Games\Flight Simulator\9.0. Now we try HKEY_CURRENT_USER" + vbCrLf)
                ' Try in the HKEY_CORRENT_USER
                FSrootRegVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Microsoft Games\Flight Simulator\9.0", "EXE Path", Nothing)
                If FSrootRegVal = "" Then
                    Form2.StatusBar.AppendText("Could not find the FS root directory. Throwing error.")
                    InformationBar.AppendText("Error 421! " + platformName + "directory was not found." + vbCrLf)
                    System.Windows.Forms.MessageBox.Show("Error 421 : Could NOT find the FS root directory value in the Registry." + vbCrLf + "In the next windows please Select the " + platformName + " root directory!", "No FS root directory", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
                    FolderBrowserDialog1.ShowDialog()
                    FSrootRegVal = FolderBrowserDialog1.SelectedPath
                End If
            End If

            If Strings.Right(FSrootRegVal, 1) <> "\" Then
                FSrootRegVal = FSrootRegVal + "\"
            End If
            Form2.StatusBar.AppendText("FS root from registry: " + FSrootRegVal + vbCrLf)


            ' Check if the fs9.exe is exists in the root directory
            If Not My.Computer.FileSystem.FileExists(Path.Combine(FSrootRegVal, "fs9.exe")) Then
                InformationBar.AppendText("Error 419 - FS9.EXE missing!" + vbCrLf)
                Form2.StatusBar.AppendText("Error 419 - FS9.EXE missing! Throwing error and exiting." + vbCrLf)
                System.Windows.Forms.MessageBox.Show("Error 419. fs9.exe was NOT found!" + vbCrLf + "The FAQ webpage will be opened when you click okay!", "Error319", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Process.Start("http://support.example/forum/index.php?board=12.0")
                ExitButton.Enabled = True
                Exit Sub
            End If

            Dim FS9versionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(Path.Combine(FSrootRegVal, "fs9.exe"))
            Form2.StatusBar.AppendText("FS9.exe version : " + FS9versionInfo.ProductVersion + vbCrLf)


            ' FS9 keeps scenery.cfg in its root folder, so CFGDataRoot is the root itself and no
            ' AppData folder is set. The dll.xml step, the mesh check and textureset2048 all skip
            ' FS9.
            CFGDataRoot = FSrootRegVal


            ProgressBar1.Value = 20

        ElseIf platformName = "P3D" Then

            ' Check if there is a record in the registry for P3D root dir
            FSrootRegVal = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\LockheedMartin\Prepar3D\", "SetupPath", Nothing)
            If FSrootRegVal = "" Then
                Form2.StatusBar.AppendText("Could not find FS root in HKEY_LOCAL_MACHINE\SOFTWARE\LockheedMartin\Prepar3D\ Now we try HKEY_CURRENT_USER" + vbCrLf)
                FSrootRegVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\LockheedMartin\Prepar3D\", "SetupPath", Nothing)
                If FSrootRegVal = "" Then
                    Form2.StatusBar.AppendText("Error 421. Could not find the FS root directory. Throwing error.")
                    InformationBar.AppendText("Error 421! " + platformName + "directory was not found." + vbCrLf)
                    System.Windows.Forms.MessageBox.Show("Error 421 : Could NOT find the FS root directory value in the Registry." + vbCrLf + "In the next windows please Select the " + platformName + " root directory!", "No FS root directory", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
                    FolderBrowserDialog1.ShowDialog()
                    FSrootRegVal = FolderBrowserDialog1.SelectedPath
                End If
            End If

            If Strings.Right(FSrootRegVal, 1) <> "\" Then
                FSrootRegVal = FSrootRegVal + "\"
            End If
            Form2.StatusBar.AppendText("FS root from registry: " + FSrootRegVal + vbCrLf)

            ' Check if the Prepar3D.exe is exists in the root directory
            If Not My.Computer.FileSystem.FileExists(Path.Combine(FSrootRegVal, "Prepar3D.exe")) Then
                InformationBar.AppendText("Error 419 - Prepar3D.EXE missing!" + vbCrLf)
                Form2.StatusBar.AppendText("Error 419 - Prepar3D missing! Throwing error and exiting." + vbCrLf)
                System.Windows.Forms.MessageBox.Show("Error 419. Prepar3D.EXE was NOT found!" + vbCrLf + "The FAQ webpage will be opened when you click okay!", "Error 419", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Process.Start("http://support.example/forum/index.php?board=12.0")
                ExitButton.Enabled = True
                Exit Sub
            End If

            Dim P3DversionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(Path.Combine(FSrootRegVal, "Prepar3D.exe"))
            Form2.StatusBar.AppendText("Prepar3D.exe version : " + P3DversionInfo.ProductVersion + vbCrLf)

            ' Each generation of this simulator family has its own AppData and common-data
            ' folders, but every one of them names its config file Prepar3D.cfg.
            dllXMLlocation = appDataRoot + "\Lockheed Martin\Prepar3D"
            fsxCFGfile = "Prepar3D"

            CFGDataRoot = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Lockheed Martin\Prepar3D\")
            Form2.StatusBar.AppendText("CFGData root: " + CFGDataRoot + vbCrLf)


            If Not My.Computer.FileSystem.FileExists(CFGDataRoot + "scenery.cfg") Then
                Form2.StatusBar.AppendText("Error 417. scenery.cfg NOT found" + vbCrLf)
                InformationBar.AppendText("Error 417. scenery.cfg was not found!" + vbCrLf)
                System.Windows.Forms.MessageBox.Show("Error 417. scenery.cfg was not found!" + vbCrLf + "The FAQ webpage will be opened when you click okay!", "Error 417", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Process.Start("http://support.example/forum/index.php?board=12.0")
                ExitButton.Enabled = True
                Exit Sub
            Else
                Form2.StatusBar.AppendText("scenery.cfg found here: " + CFGDataRoot + vbCrLf)
            End If

            ProgressBar1.Value = 20

        ElseIf platformName = "P3D2" Then

            ' Check if there is a record in the registry for P3D root dir
            FSrootRegVal = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Lockheed Martin\Prepar3D v2\", "SetupPath", Nothing)
            If FSrootRegVal = "" Then
                Form2.StatusBar.AppendText("Could not find FS root in HKEY_LOCAL_MACHINE\SOFTWARE\Lockheed Martin\Prepar3D v2\ Now we try HKEY_CURRENT_USER" + vbCrLf)
                FSrootRegVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Lockheed Martin\Prepar3D v2\", "SetupPath", Nothing)
                If FSrootRegVal = "" Then
                    Form2.StatusBar.AppendText("Error 421. Could not find the FS root directory. Throwing error.")
                    InformationBar.AppendText("Error 421! " + platformName + "directory was not found." + vbCrLf)
                    System.Windows.Forms.MessageBox.Show("Error 421 : Could NOT find the FS root directory value in the Registry." + vbCrLf + "In the next windows please Select the " + platformName + " root directory!", "No FS root directory", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
                    FolderBrowserDialog1.ShowDialog()
                    FSrootRegVal = FolderBrowserDialog1.SelectedPath
                End If
            End If

            If Strings.Right(FSrootRegVal, 1) <> "\" Then
                FSrootRegVal = FSrootRegVal + "\"
            End If
            Form2.StatusBar.AppendText("FS root from registry: " + FSrootRegVal + vbCrLf)

            ' Check if the Prepar3D.exe is exists in the root directory
            If Not My.Computer.FileSystem.FileExists(Path.Combine(FSrootRegVal, "Prepar3D.exe")) Then
                InformationBar.AppendText("Error 419 - Prepar3D.exe missing!" + vbCrLf)
                Form2.StatusBar.AppendText("Error 419 - Prepar3D.exe missing! Throwing error and exiting." + vbCrLf)
                System.Windows.Forms.MessageBox.Show("Error 419. Prepar3D.EXE was NOT found!" + vbCrLf + "The FAQ webpage will be opened when you click okay!", "Error 419", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Process.Start("http://support.example/forum/index.php?board=12.0")
                ExitButton.Enabled = True
                Exit Sub
            End If

            Dim P3DversionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(Path.Combine(FSrootRegVal, "Prepar3D.exe"))
            Form2.StatusBar.AppendText("Prepar3D.exe version : " + P3DversionInfo.ProductVersion + vbCrLf)

            dllXMLlocation = appDataRoot + "\Lockheed Martin\Prepar3D v2"
            fsxCFGfile = "Prepar3D"

            CFGDataRoot = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Lockheed Martin\Prepar3D v2\")
            Form2.StatusBar.AppendText("CFGData root: " + CFGDataRoot + vbCrLf)


            If Not My.Computer.FileSystem.FileExists(CFGDataRoot + "scenery.cfg") Then
                Form2.StatusBar.AppendText("Error 417. scenery.cfg NOT found" + vbCrLf)
                InformationBar.AppendText("Error 417. scenery.cfg was not found!" + vbCrLf)
                System.Windows.Forms.MessageBox.Show("Error 417. scenery.cfg was not found!" + vbCrLf + "The FAQ webpage will be opened when you click okay!", "Error 417", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Process.Start("http://support.example/forum/index.php?board=12.0")
                ExitButton.Enabled = True
                Exit Sub
            Else
                Form2.StatusBar.AppendText("scenery.cfg found here: " + CFGDataRoot + vbCrLf)
            End If

            ProgressBar1.Value = 20

        ElseIf platformName = "P3D3" Then

            'P3D v3.x
            ' Check if there is a record in the registry for P3D root dir
            FSrootRegVal = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Lockheed Martin\Prepar3D v3\", "SetupPath", Nothing)
            If FSrootRegVal = "" Then
                Form2.StatusBar.AppendText("Could not find FS root in HKEY_LOCAL_MACHINE\SOFTWARE\Lockheed Martin\Prepar3D v3\ Now we try HKEY_CURRENT_USER" + vbCrLf)
                FSrootRegVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Lockheed Martin\Prepar3D v3\", "SetupPath", Nothing)
                If FSrootRegVal = "" Then
                    Form2.StatusBar.AppendText("Error 421. Could not find the FS root directory. Throwing error.")
                    InformationBar.AppendText("Error 421! " + platformName + "directory was not found." + vbCrLf)
                    System.Windows.Forms.MessageBox.Show("Error 421 : Could NOT find the FS root directory value in the Registry." + vbCrLf + "In the next windows please Select the " + platformName + " root directory!", "No FS root directory", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
                    FolderBrowserDialog1.ShowDialog()
                    FSrootRegVal = FolderBrowserDialog1.SelectedPath
                End If
            End If

            If Strings.Right(FSrootRegVal, 1) <> "\" Then
                FSrootRegVal = FSrootRegVal + "\"
            End If
            Form2.StatusBar.AppendText("FS root from registry: " + FSrootRegVal + vbCrLf)

            ' Check if the Prepar3D.exe is exists in the root directory
            If Not My.Computer.FileSystem.FileExists(Path.Combine(FSrootRegVal, "Prepar3D.exe")) Then
                InformationBar.AppendText("Error 419 - Prepar3D.exe missing!" + vbCrLf)
                Form2.StatusBar.AppendText("Error 419 - Prepar3D.exe missing! Throwing error and exiting." + vbCrLf)
                System.Windows.Forms.MessageBox.Show("Error 419. Prepar3D.EXE was NOT found!" + vbCrLf + "The FAQ webpage will be opened when you click okay!", "Error 419", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Process.Start("http://support.example/forum/index.php?board=12.0")
                ExitButton.Enabled = True
                Exit Sub
            End If

            Dim P3DversionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(Path.Combine(FSrootRegVal, "Prepar3D.exe"))
            Form2.StatusBar.AppendText("Prepar3D.exe version : " + P3DversionInfo.ProductVersion + vbCrLf)

            dllXMLlocation = appDataRoot + "\Lockheed Martin\Prepar3D v3"
            fsxCFGfile = "Prepar3D"
            CFGDataRoot = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Lockheed Martin\Prepar3D v3\")
            Form2.StatusBar.AppendText("CFGData root: " + CFGDataRoot + vbCrLf)


            If Not My.Computer.FileSystem.FileExists(CFGDataRoot + "scenery.cfg") Then
                Form2.StatusBar.AppendText("Error 417. scenery.cfg NOT found" + vbCrLf)
                InformationBar.AppendText("Error 417. scenery.cfg was not found!" + vbCrLf)
                System.Windows.Forms.MessageBox.Show("Error 417. scenery.cfg was not found!" + vbCrLf + "The FAQ webpage will be opened when you click okay!", "Error 417", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Process.Start("http://support.example/forum/index.php?board=12.0")
                ExitButton.Enabled = True
                Exit Sub
            Else
                Form2.StatusBar.AppendText("scenery.cfg found here: " + CFGDataRoot + vbCrLf)
            End If

            ProgressBar1.Value = 20

        ElseIf platformName = "P3D4" Then

            'P3D v4.x
            ' Check if there is a record in the registry for P3D root dir
            FSrootRegVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Lockheed Martin\Prepar3D v4", "AppPath", Nothing)
            ' On P3D4 the order is reversed: the user hive's AppPath value is tried first and the
            ' machine hive's SetupPath second. The picker message also uses the long platform
            ' name.
            If FSrootRegVal = "" Then
                Form2.StatusBar.AppendText("Could not find FS root in HKEY_CURRENT_USER\Software\Lockheed Martin\Prepar3D v4 Now we try HKEY_LOCAL_MACHINE" + vbCrLf)
                FSrootRegVal = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Lockheed Martin\Prepar3D v4", "SetupPath", Nothing)
                If FSrootRegVal = "" Then
                    Form2.StatusBar.AppendText("Error 421. Could not find the FS root directory. Throwing error.")
                    InformationBar.AppendText("Error 421! " + platformName + "directory was not found." + vbCrLf)
                    System.Windows.Forms.MessageBox.Show("Error 421 : Could NOT find the FS root directory value in the Registry." + vbCrLf + "In the next windows please Select the " + platformNameLong + " root directory!", "No FS root directory", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
                    FolderBrowserDialog1.ShowDialog()
                    FSrootRegVal = FolderBrowserDialog1.SelectedPath
                End If
            End If

            If Strings.Right(FSrootRegVal, 1) <> "\" Then
                FSrootRegVal = FSrootRegVal + "\"
            End If
            Form2.StatusBar.AppendText("FS root from registry: " + FSrootRegVal + vbCrLf)

            ' Check if the Prepar3D.exe is exists in the root directory
            If Not My.Computer.FileSystem.FileExists(Path.Combine(FSrootRegVal, "Prepar3D.exe")) Then
                InformationBar.AppendText("Error 419 - Prepar3D.exe missing!" + vbCrLf)
                Form2.StatusBar.AppendText("Error 419 - Prepar3D.exe missing! Throwing error and exiting." + vbCrLf)
                System.Windows.Forms.MessageBox.Show("Error 419. Prepar3D.EXE was NOT found!" + vbCrLf + "The FAQ webpage will be opened when you click okay!", "Error 419", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Process.Start("http://support.example/forum/index.php?board=12.0")
                ExitButton.Enabled = True
                Exit Sub
            End If

            Dim P3DversionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(Path.Combine(FSrootRegVal, "Prepar3D.exe"))
            Form2.StatusBar.AppendText("Prepar3D.exe version : " + P3DversionInfo.ProductVersion + vbCrLf)

            dllXMLlocation = appDataRoot + "\Lockheed Martin\Prepar3D v4"
            fsxCFGfile = "Prepar3D"
            CFGDataRoot = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Lockheed Martin\Prepar3D v4\")
            Form2.StatusBar.AppendText("CFGData root: " + CFGDataRoot + vbCrLf)


            If Not My.Computer.FileSystem.FileExists(CFGDataRoot + "scenery.cfg") Then
                Form2.StatusBar.AppendText("Error 417. scenery.cfg NOT found" + vbCrLf)
                InformationBar.AppendText("Error 417. scenery.cfg was not found!" + vbCrLf)
                System.Windows.Forms.MessageBox.Show("Error 417. scenery.cfg was not found!" + vbCrLf + "The FAQ webpage will be opened when you click okay!", "Error 417", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Process.Start("http://support.example/forum/index.php?board=12.0")
                ExitButton.Enabled = True
                Exit Sub
            Else
                Form2.StatusBar.AppendText("scenery.cfg found here: " + CFGDataRoot + vbCrLf)
            End If

            ProgressBar1.Value = 20

        End If

        ' If the uninstall argument added in the commandline that is the 1 (first) argument (aka commandline arguments 0 in numbering)
        If System.Environment.GetCommandLineArgs.Count <> 1 AndAlso System.Environment.GetCommandLineArgs(1) = "/uninstall" Then
            ' Uninstall mode is chosen only when the first argument after the program path is
            ' exactly "/uninstall". GetCommandLineArgs(0) is the program itself, so a count of 1
            ' means no arguments. Uninstall takes priority over Texture2048 and skips every adding
            ' step.
            Form2.StatusBar.AppendText("Uninstall argument activated!" + vbCrLf)
            InformationBar.AppendText("Uninstall mode initiated!" + vbCrLf)
            Me.Text = "WelreVik - UNINSTALL " + sceneryName + " " + platformName
            Label2.Text = "This program will UNINSTALL your scenery!"
            uninstall()

            ' If the runexe is started in texture2048 mode
        ElseIf typeName = "Texture2048" Then
            ' In texture mode neither dll.xml nor scenery.cfg is touched; only the simulator .cfg
            ' texture setting is checked.
            textureset2048()

        Else

            ' DLLxml creation if not exist
            ' Check DLL.xml
            ' If there is no dll name added do not process it
            If dllName = "" Then    ' Originally was o currently nothing which is ""
                Form2.StatusBar.AppendText("No dll in the LHSproductact.ini . Jumping to scenery.cfg editing." + vbCrLf)

            Else
                'special FS9 if because the FS9 folder PATH
                If platformName = "FS9" Then
                    ' The dll.xml step is skipped on FS9, but the scenery.cfg step below still
                    ' runs for it.
                    Form2.StatusBar.AppendText("FS9 platform, dll.xml writing will be skipped" + vbCrLf)

                    'Layers for the C++ redistributable versions installed in registry. 
                    'Caution follows a specific path adding the right version, not an aleatory one.
                    'The following version numbers are the minimun versions accepted in order to remove the C++ error warning message.
                    'VC++ 2010    (SP1)    10.0.40219 
                    'http://www.microsoft.com/en-us/download/details.aspx?id=5555

                Else

                    ' This check only warns. Any one of the three registry values equal to 1
                    ' counts as installed. A missing value comes back as Nothing, which compares
                    ' as 0 against the number 1, so each test fails instead of throwing. The run
                    ' continues after the warning.
                    If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\VisualStudio\10.0\VC\VCRedist\x86", "Installed", Nothing) = 1 Then 'Mandatory for P3D3 32 bits version
                        Form2.StatusBar.AppendText("C++ redistributable 2010 x86 found" + vbCrLf)
                    ElseIf My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\VisualStudio\10.0\VC\VCRedist\x64", "Installed", Nothing) = 1 Then 'Mandatory for P3D3 64 bits version
                        Form2.StatusBar.AppendText("C++ redistributable 2010 x64 found" + vbCrLf)
                    ElseIf My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\VisualStudio\10.0\VC\VCRedist\ia64", "Installed", Nothing) = 1 Then 'Mandatory for P3D3 64 bits version
                        Form2.StatusBar.AppendText("C++ redistributable 2010 ia64 found" + vbCrLf)
                    Else
                        Form2.StatusBar.AppendText("Error 425. No C++ redistributable found. Throwing error." + vbCrLf)
                        InformationBar.AppendText("Error 425! No C++ redistributable found." + vbCrLf)
                        System.Windows.Forms.MessageBox.Show("Error 425! It seems that Microsoft Visual C++ 2010 Redistributable Package is NOT installed.If you experience any problem running the scenery (like buildings are missing) than try to install the package from here:" + vbCrLf + "http://www.microsoft.com/en-us/download/details.aspx?id=5555", "Error 425 - C++ redistributable", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        NoExit = 1
                    End If

                    'check if the dll is present (or not) in the folder

                    If My.Computer.FileSystem.FileExists(FSrootRegVal + "\Modules\" + dllName) Then
                        ' The module's presence and version are only logged. A missing dll does
                        ' not stop the run, and dll.xml still gets its entry.
                        Dim versioninfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(FSrootRegVal + "\Modules\" + dllName)
                        Form2.StatusBar.AppendText(dllName + " found in FS root\Modules folder. Its version is : " + versioninfo.FileVersion + vbCrLf)
                    Else
                        Form2.StatusBar.AppendText(dllName + " was NOT found in FS root\Modules folder" + vbCrLf)
                    End If

                    'dll.xml creating if missing

                    If Not My.Computer.FileSystem.FileExists(dllXMLlocation + "\dll.xml") Then

                        Form2.StatusBar.AppendText("Error 423. dll.xml NOT found here:" + dllXMLlocation + "\dll.xml" + vbCrLf)
                        InformationBar.AppendText("Error 423 - dll.xml was not found! Creating a new one." + vbCrLf)
                        System.Windows.Forms.MessageBox.Show("Error 423. dll.xml was not found!" + vbCrLf + "The dll.xml should be here: " + dllXMLlocation + "\dll.xml" + vbCrLf + "Now we will create a dll.xml", "Error 423", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' A missing dll.xml is created holding only this scenery's Launch.Addon
                        ' block. The read-and-search below then finds the Name line just written
                        ' and skips the insertion, so the file is not edited twice.
                        newDLLxml(0) = ("<?xml version=""1.0"" encoding=""Windows-1252""?>")
                        newDLLxml(1) = ("<SimBase.Document Type=""Launch"" version=""1,0"">")
                        newDLLxml(2) = ("    <Descr>Launch</Descr>")
                        newDLLxml(3) = ("    <Filename>dll.xml</Filename>")
                        newDLLxml(4) = ("    <Disabled>False</Disabled>")
                        newDLLxml(5) = ("    <Launch.Addon>")
                        newDLLxml(6) = ("      <Name>" + dllName + "</Name>")
                        newDLLxml(7) = ("      <Disabled>False</Disabled>")
                        newDLLxml(8) = ("      <Path>Modules\" + dllName + "</Path>")
                        newDLLxml(9) = ("      <Commandline></Commandline>")
                        newDLLxml(10) = ("   </Launch.Addon>")
                        newDLLxml(11) = ("</SimBase.Document>")

                        ' Written as Windows-1252, the encoding the XML header line declares, and
                        ' the same encoding used when an existing dll.xml is rewritten.
                        Using outputFile As New StreamWriter(dllXMLlocation + "\dll.xml", False, System.Text.Encoding.GetEncoding("Windows-1252"))
                            For i As Integer = 0 To newDLLxml.Length - 1
                                outputFile.WriteLine(newDLLxml(i))
                            Next
                        End Using


                        Form2.StatusBar.AppendText("New dll.xml created")
                        InformationBar.AppendText("New dll.xml created." + vbCrLf)


                    End If

                    Form2.StatusBar.AppendText("dll.xml found here:" + dllXMLlocation + "\dll.xml" + vbCrLf)
                    ' Open the dll.xml
                    Dim linesdll() As String = System.IO.File.ReadAllLines(dllXMLlocation + "\dll.xml")

                    ' Show the content of the dll.xml
                    Form2.StatusBar.AppendText(vbCrLf + "---------- DLL.XML START -----------" + vbCrLf)
                    For i As Integer = 0 To linesdll.Length - 1
                        Form2.StatusBar.AppendText(linesdll(i) + vbCrLf)
                    Next
                    Form2.StatusBar.AppendText(vbCrLf + "---------- DLL.XML END -----------" + vbCrLf)

                    ' Find if there is any same dll name already exist.
                    Dim dllnameheresame As Integer = -1

                    ' Each line is trimmed of tabs and spaces at both ends and compared with the
                    ' exact Name element. A Name sharing a line with other tags, or differing in
                    ' case, is not found. Only whether a match exists matters for the branch
                    ' below.
                    For i As Integer = 0 To linesdll.Length - 1
                        If linesdll(i).Trim(ControlChars.Tab, " "c) = "<Name>" + dllName + "</Name>" Then
                            dllnameheresame = i
                        End If
                    Next

                    If dllnameheresame <> -1 Then
                        'If there is the same dll entry 
                        Form2.StatusBar.AppendText("The <Name>" + dllName + "</Name> already exist : " & dllnameheresame & ". Jumping to next task" + vbCrLf)
                        ProgressBar1.Value = 30
                    Else
                        ' If there is no dll entry before
                        Form2.StatusBar.AppendText("No entry in dll.xml " + dllName + vbCrLf)

                        ' Copy the original dll.xml
                        If My.Computer.FileSystem.FileExists(dllXMLlocation + "\dll_beforeWelreVik" + sceneryName + "_" + launchStamp + ".xml") Then
                            ' If exist delete it
                            My.Computer.FileSystem.DeleteFile(dllXMLlocation + "\dll_beforeWelreVik" + sceneryName + "_" + launchStamp + ".xml")
                            Form2.StatusBar.AppendText(dllXMLlocation + "\dll_beforeWelreVik" + sceneryName + "_" + launchStamp + ".xml already existed. It has been deleted." + vbCrLf)
                        End If

                        ' All backups from one run share the minute stamp in launchStamp, e.g.
                        ' dll_beforeWelreVik + sceneryName + "_" + launchStamp + ".xml". CopyFile without
                        ' the overwrite flag throws when the target exists, which is why a
                        ' same-named backup from a run in the same minute is deleted first.
                        My.Computer.FileSystem.CopyFile(dllXMLlocation + "\dll.xml", dllXMLlocation + "\dll_beforeWelreVik" + sceneryName + "_" + launchStamp + ".xml")
                        Form2.StatusBar.AppendText("dll.xml was copied as : dll_beforeWelreVik" + sceneryName + "_" + launchStamp + ".xml" + vbCrLf)
                        InformationBar.AppendText("dll.xml was copied as : dll_beforeWelreVik" + sceneryName + "_" + launchStamp + ".xml" + vbCrLf)

                        ' Find the <Launch.Addon> entry

                        Dim plusline As Integer = -1
                        ' Finds the first Launch.Addon opening line. The new block goes in front
                        ' of it, so all existing entries follow ours unchanged.
                        For i As Integer = 0 To linesdll.Length - 1
                            If linesdll(i).Trim(ControlChars.Tab, " "c) = "<Launch.Addon>" Then
                                plusline = i
                                Exit For
                            End If
                        Next
                        Form2.StatusBar.AppendText("The first <Launch.Addon> line located here: " & plusline & vbCrLf)

                        'Find the </SimBase.Document> position
                        If plusline = -1 Then
                            Form2.StatusBar.AppendText("Could not find any line with <Launch.Addon>! we will try to to insert the neccessary lines above the </SimBase.Document>" + vbCrLf)
                            'Throw error message if no </SimBase.Document
                            Dim endline As Integer = -1
                            ' With no Launch.Addon at all, the closing SimBase.Document line is
                            ' used instead. The loop does not stop early, so the last such line is
                            ' taken. If none stands on its own line, the run stops with error 413.
                            For i As Integer = 0 To linesdll.Length - 1
                                If linesdll(i).Trim(ControlChars.Tab, " "c) = "</SimBase.Document>" Then
                                    endline = i
                                End If
                            Next
                            Form2.StatusBar.AppendText("The closing line of dll.xml </SimBase.Document> is: " & endline & vbCrLf)

                            If endline = -1 Then
                                Form2.StatusBar.AppendText("Error 413. Can not find the closing line </SimBase.Document>!" + vbCrLf)
                                InformationBar.AppendText("Error 413. Can not find the closing line </SimBase.Document> in dll.xml!" + vbCrLf)
                                System.Windows.Forms.MessageBox.Show("Error 413. Can not find the closing line </SimBase.Document> in dll.xml! Your dll.xml may be corrupted or it is not in the right structure!" + vbCrLf + "Edit your dll.xml by hand, shift the </SimBase.Document> line to a new separate line and re-run the activator." + vbCrLf + "The FAQ webpage will be opened when you click okay!", "Error413", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Process.Start("http://support.example/forum/index.php?board=12.0")
                                ExitButton.Enabled = True
                                Exit Sub

                            Else
                                ' dll.xml does not contain any <Launch.Addon> just the 
                                linesdll(endline) = "  <Launch.Addon>"
                                ' The closing line becomes the new opening tag, and the array
                                ' grows by six to hold the rest of the block plus a new closing
                                ' line. Example: six lines with the closing tag at index 5 become
                                ' twelve, with the block at 5 to 10 and the closing tag at 11.
                                Array.Resize(linesdll, linesdll.Length + 6)



                                linesdll(endline + 1) = "      <Name>" + dllName + "</Name>"
                                linesdll(endline + 2) = "      <Disabled>False</Disabled>"
                                linesdll(endline + 3) = "      <Path>Modules\" + dllName + "</Path>"
                                linesdll(endline + 4) = "      <Commandline></Commandline>"
                                linesdll(endline + 5) = "  </Launch.Addon>"
                                linesdll(endline + 6) = "</SimBase.Document>"

                            End If

                        Else

                            Array.Resize(linesdll, linesdll.Length + 6)

                            For i As Integer = linesdll.Length - 1 To plusline + 6 Step -1
                                linesdll(i) = linesdll(i - 6)
                            Next

                            linesdll(plusline) = "  <Launch.Addon>"
                            linesdll(plusline + 1) = "      <Name>" + dllName + "</Name>"
                            linesdll(plusline + 2) = "      <Disabled>False</Disabled>"
                            linesdll(plusline + 3) = "      <Path>Modules\" + dllName + "</Path>"
                            linesdll(plusline + 4) = "      <Commandline></Commandline>"
                            linesdll(plusline + 5) = "  </Launch.Addon>"

                        End If

                        ' Delete the original dll.xml
                        My.Computer.FileSystem.DeleteFile(dllXMLlocation + "\dll.xml")
                        Form2.StatusBar.AppendText("Old dll.xml deleted." + vbCrLf)


                        ' The original was deleted just before this write. If the write fails, the
                        ' stamped backup made above is the only copy of the old file.
                        Using outputFile As New StreamWriter(dllXMLlocation + "\dll.xml", False, System.Text.Encoding.GetEncoding("Windows-1252"))
                            For i As Integer = 0 To linesdll.Length - 1
                                outputFile.WriteLine(linesdll(i))
                            Next
                        End Using


                        Form2.StatusBar.AppendText("New dll.xml created")
                        InformationBar.AppendText("dll.xml was edited" + vbCrLf)

                        ProgressBar1.Value = 30


                    End If

                End If


            End If


            'SCENERY.CFG EDITING
            ' Open the scenery.cfg
            ' Possibly with the correct code page
            Dim lines2() As String = File.ReadAllLines(CFGDataRoot + "scenery.cfg", System.Text.Encoding.GetEncoding("iso-8859-2"))

            ' Show the content of the scenery.cfg
            Form2.StatusBar.AppendText(vbCrLf + "---------- SCENERY.CFG START -----------" + vbCrLf)
            For i As Integer = 0 To lines2.Length - 1
                Form2.StatusBar.AppendText(lines2(i) + vbCrLf)
            Next
            Form2.StatusBar.AppendText(vbCrLf + "---------- SCENERY.CFG END -----------" + vbCrLf)


            ' Find the Local=Addon Scenery folder in scenery.cfg
            Dim folderline As Integer = Array.IndexOf(lines2, "Local=Addon Scenery\" + folderName)

            ' Now check what is the line of the local folder in scenery.cfg
            If folderline <> -1 Then
                ' Whether the scenery is already present is decided by an exact, case-sensitive
                ' match of the whole Local= line. A re-run that finds it leaves scenery.cfg
                ' untouched and also skips the library check.
                Form2.StatusBar.AppendText("Already exist the  Local=Addon Scenery\" + folderName + " in the following line : " & folderline & ". Jumping to the nex task." + vbCrLf)
                ProgressBar1.Value = 40
            Else
                ' If the scenery.cfg is not edited yet find the place to wirte there the scenery folder

                ' Copy the original scenery.cfg
                If My.Computer.FileSystem.FileExists(CFGDataRoot + "scenery_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg") Then
                    ' If exist delete it
                    My.Computer.FileSystem.DeleteFile(CFGDataRoot + "scenery_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg")
                    Form2.StatusBar.AppendText(CFGDataRoot + "scenery_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg already existed. It has been deleted." + vbCrLf)
                End If

                ' The backup sits next to scenery.cfg under a name with launchStamp, and it is
                ' taken before any change is made.
                My.Computer.FileSystem.CopyFile(CFGDataRoot + "scenery.cfg", CFGDataRoot + "scenery_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg")
                Form2.StatusBar.AppendText("scenery.cfg was copied as : scenery_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg" + vbCrLf)
                InformationBar.AppendText("Backup of scenery.cfg was created as : scenery_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg" + vbCrLf)
                InformationBar.AppendText("Backup location of scenery cfg is: " + CFGDataRoot + vbCrLf)

                ' Find the highest Area number
                Dim highestarea As Integer = 0
                Dim area As Integer = 0
                ' The new entry must use an area number and a layer above every existing one. Both
                ' scans read every matching line rather than stopping at the first. With no
                ' matches both stay 0, so the new entry gets area 1 and layer 1.
                For i As Integer = 0 To lines2.Length - 1
                    Dim header As String = lines2(i).Trim(ControlChars.Tab, " "c)
                    If (Strings.Left(header, 6) = "[Area.") Or (Strings.Left(header, 6) = "[area.") Then
                        ' The area number is the text between "[Area." and the first "]" of the
                        ' trimmed line. Example: "[Area.012]" has "]" at index 9, so Mid(line,
                        ' 7, 3) gives "012", which is 12. Convert.ToInt32 throws on any
                        ' non-numeric text.
                        area = Convert.ToInt32(Mid(header, 7, header.IndexOf("]") - 6))
                        If area > highestarea Then
                            highestarea = area
                        End If
                    End If
                Next

                Form2.StatusBar.AppendText("Highest area number: " + highestarea.ToString + vbCrLf)
                highestarea += 1

                ' Find the highest layer order
                Dim highestlayer As Integer = 0
                Dim layer As Integer = 0
                For i As Integer = 0 To lines2.Length - 1
                    If (Strings.Left(lines2(i).Trim(ControlChars.Tab, " "c), 6) = "Layer=") Then
                        ' The layer number is everything after the first 6 characters of the
                        ' trimmed line. Example: "Layer=37" gives 37. A non-numeric value throws.
                        layer = Convert.ToInt32(Mid(lines2(i).Trim(ControlChars.Tab, " "c), 7))
                        If layer > highestlayer Then
                            highestlayer = layer
                        End If
                    End If
                Next
                Form2.StatusBar.AppendText("Highest layer: " + highestlayer.ToString + vbCrLf)

                Dim AESline As Integer = Array.IndexOf(lines2, "Title=AES Basepack")
                If AESline <> -1 Then
                    Form2.StatusBar.AppendText("AES Basepack found here: " + AESline.ToString + vbCrLf)
                    InformationBar.AppendText("Airport Enhancement Services found." + vbCrLf)
                    System.Windows.Forms.MessageBox.Show("We find that your are using AES (Airport Enhancement Services). After the installation open your Flight Simulator and move the AES to the top of the scenery library!", "Airport Enhancement Services found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If


                highestlayer += 1

                ' Write the scenery.cfg
                Dim LastLine As Integer = lines2.Length

                If MAS <> 1 Then
                    ' LastLine is the old length. After growing by eight, index LastLine stays
                    ' Nothing and LastLine + 1 holds "", so two empty lines come before the block;
                    ' WriteLine writes Nothing as an empty line. Example: area 42 and layer 120
                    ' give "[Area.042]" and "Layer=120". An area of 100 or more is written without
                    ' the added zero.
                    Array.Resize(lines2, lines2.Length + 8)

                    lines2(LastLine + 1) = ""
                    If highestarea < 100 Then
                        lines2(LastLine + 2) = "[Area.0" + highestarea.ToString + "]"
                    Else
                        lines2(LastLine + 2) = "[Area." + highestarea.ToString + "]"
                    End If
                    lines2(LastLine + 3) = "Title=" + folderName
                    lines2(LastLine + 4) = "Layer=" + highestlayer.ToString
                    lines2(LastLine + 5) = "Active=TRUE"
                    lines2(LastLine + 6) = "Required=FALSE"
                    lines2(LastLine + 7) = "Local=Addon Scenery\" + folderName

                Else
                    ' With MAS the array grows by 16 and a second block follows the scenery's own.
                    ' It takes area+1 and layer+1, so TALDELOR_MAS sits directly above the scenery
                    ' in the library. MASend makes the title and folder TALDELOR_MAS9 for FS9 and
                    ' TALDELOR_MASX for every other platform.
                    Array.Resize(lines2, lines2.Length + 16)

                    lines2(LastLine + 1) = ""
                    If highestarea < 100 Then
                        lines2(LastLine + 2) = "[Area.0" + highestarea.ToString + "]"
                    Else
                        lines2(LastLine + 2) = "[Area." + highestarea.ToString + "]"
                    End If

                    lines2(LastLine + 3) = "Title=" + folderName
                    lines2(LastLine + 4) = "Layer=" + highestlayer.ToString
                    lines2(LastLine + 5) = "Active=TRUE"
                    lines2(LastLine + 6) = "Required=FALSE"
                    lines2(LastLine + 7) = "Local=Addon Scenery\" + folderName

                    lines2(LastLine + 8) = ""
                    If highestarea < 100 Then
                        ' Example: with highestarea 42 and highestlayer 120, the scenery block
                        ' gets [Area.042] with Layer=120, and this second block gets [Area.043]
                        ' with Layer=121. LastLine + 15 leaves an empty line after it.
                        lines2(LastLine + 9) = "[Area.0" + (highestarea + 1).ToString + "]"
                    Else
                        lines2(LastLine + 9) = "[Area." + (highestarea + 1).ToString + "]"
                    End If

                    lines2(LastLine + 10) = "Title=TALDELOR_MAS" + MASend
                    lines2(LastLine + 11) = "Layer=" + (highestlayer + 1).ToString
                    lines2(LastLine + 12) = "Active=TRUE"
                    lines2(LastLine + 13) = "Required=FALSE"
                    lines2(LastLine + 14) = "Local=Addon Scenery\TALDELOR_MAS" + MASend
                    lines2(LastLine + 15) = ""


                End If

                ' Delete the original scenery.cfg
                My.Computer.FileSystem.DeleteFile(CFGDataRoot + "scenery.cfg")
                Form2.StatusBar.AppendText("Old scenery.cfg deleted." + vbCrLf)

                ' On P3D4 the file is written in the 16-bit encoding named ISO-10646-UCS-2. Every
                ' other platform gets iso-8859-2, the encoding used to read it above. The original
                ' was deleted first, so the stamped backup is the fallback if this write fails.
                If platformName = "P3D4" Then
                    Using outputFile As New StreamWriter(CFGDataRoot + "scenery.cfg", False, System.Text.Encoding.GetEncoding("ISO-10646-UCS-2"))
                        For i As Integer = 0 To lines2.Length - 1
                            outputFile.WriteLine(lines2(i))
                        Next
                    End Using
                    Form2.StatusBar.AppendText("New scenery.cfg created in ISO-10646-UCS-2 format generated" + vbCrLf)

                Else
                    Using outputFile As New StreamWriter(CFGDataRoot + "scenery.cfg", False, System.Text.Encoding.GetEncoding("iso-8859-2"))
                        For i As Integer = 0 To lines2.Length - 1
                            outputFile.WriteLine(lines2(i))
                        Next
                    End Using
                    Form2.StatusBar.AppendText("New scenery.cfg created in iso-8859-2 format generated" + vbCrLf)
                End If
                InformationBar.AppendText("scenery.cfg edited." + vbCrLf)

                ' This check runs only in the same pass that just added the block, and it only
                ' warns. It looks for an exact line built from the platform library name: FS2004
                ' on FS9 and FSX on every other platform.
                If libraryCheck = 1 Then
                    Form2.StatusBar.AppendText("Checking if Library Base Pack is added in the scenery library." + vbCrLf)

                    Dim platformLibrary As String
                    If platformName = "FS9" Then
                        platformLibrary = "FS2004"
                    Else
                        platformLibrary = "FSX"
                    End If

                    'Title=Title=TALDELOR_LBP_FS2004
                    If Array.IndexOf(lines2, "Title=Title=TALDELOR_LBP_" + platformLibrary) = -1 Then
                        Form2.StatusBar.AppendText("Could not find the Title=Title=TALDELOR_LBP_FS2004 in the scenery.cfg throwin error about that." + vbCrLf)
                        System.Windows.Forms.MessageBox.Show("This " + sceneryName + " scenery needs the Library Base installed Pack otherwise objects will be missing." + vbCrLf + "Please visit the website of WelreVik. You can download the Library Base Pack for free: " + vbCrLf + "http://support.example/freewarezone/library-base-pack/", "No Library Base Pack", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End If
                End If

                ProgressBar1.Value = 40

            End If

            ' The end file checks: fsx.cfg

            If platformName = "FS9" Then
                Form2.StatusBar.AppendText("FS9 platform. We are skipping the check.")
            Else
                ' Check if the FSX.cfg exist
                If Not My.Computer.FileSystem.FileExists(Path.Combine(dllXMLlocation, fsxCFGfile + ".cfg")) Then
                    ' The final check reads fsxCFGfile plus ".cfg" from dllXMLlocation, which is
                    ' fsx.cfg, fsx_se.cfg or Prepar3D.cfg depending on the branch taken above. A
                    ' missing file stops with error 418 after scenery.cfg has already been
                    ' written.
                    Form2.StatusBar.AppendText("Error 418. " + platformName + ".cfg NOT found" + vbCrLf)
                    System.Windows.Forms.MessageBox.Show("Error 418. FSX.cfg was not found. Contact WelreVik at www.support.example/forum", "Error 418", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ExitButton.Enabled = True
                    Exit Sub
                Else
                    Form2.StatusBar.AppendText("fsx.cfg found" + vbCrLf)
                End If

                Dim fsxCFG() As String = File.ReadAllLines(Path.Combine(dllXMLlocation, fsxCFGfile + ".cfg"))

                Dim meshmin As Integer
                ' Every MESH_RESOLUTION= line is read and the last one wins, because the loop does
                ' not stop early. The text after the 16-character key goes to Convert.ToInt32,
                ' which throws on non-numeric text. With no such line, meshmin stays 0 and the
                ' warning below is shown.
                For i As Integer = 0 To fsxCFG.Length - 1
                    If Strings.Left(fsxCFG(i).Trim(ControlChars.Tab, " "c), 16) = "MESH_RESOLUTION=" Then
                        meshmin = Convert.ToInt32(Mid(fsxCFG(i).Trim(ControlChars.Tab, " "c), 17))
                        Form2.StatusBar.AppendText("The MESH_RESOLUTION value : " + meshmin.ToString + vbCrLf)
                    End If
                Next


                ' Check the mesh resolution parameter

                If meshmin < 23 Then
                    ' A value below 23 only warns; the configuration is still reported as done.
                    Form2.StatusBar.AppendText("Error 424! - Mesh resultion not okay." + vbCrLf)
                    InformationBar.AppendText("Error 424! - Mesh resultion not okay." + vbCrLf)
                    System.Windows.Forms.MessageBox.Show("Error 424! The mesh resolution in " + platformName + " has to be at least 5m!" + vbCrLf + "In " + platformName + " go to SETTINGS > CUSTOMIZE... > SCENERY and adjust the mesh resolution to 5m!" + vbCrLf + "For further assistance contact WelreVik!", "Error 424", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If

            End If

        End If

        ' Reached after install, uninstall and texture modes alike, including when textureset2048
        ' returns early.
        InformationBar.AppendText("Configuration done!" + vbCrLf)
        ProgressBar1.Value = 50
        ' The whole pass runs inside one UI event, so the bar is refreshed and updated explicitly
        ' to paint its final value at once.
        ProgressBar1.Refresh()
        ProgressBar1.Update()

        DoneLabel.Visible = True

        ExitButton.Enabled = True
        Form2.StatusBar.AppendText("NoExit value: " + NoExit.ToString + vbCrLf)
        Me.Refresh()

    End Sub

    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        ' Both spellings are accepted here, unlike the case-sensitive type check in Form1_Shown.
        ' The page opens before the form closes.
        If typeName = "Freeware" Or typeName = "freeware" Then
            Process.Start("https://support.example/webshop/")
        End If

        Me.Close()

    End Sub

    Private Sub SaveLogButton_Click(sender As Object, e As EventArgs) Handles SaveLogButton.Click

        ' Logs always go under C:\TALDELOR_logs, which is created on demand here and in both
        ' checkbox handlers.
        If My.Computer.FileSystem.DirectoryExists("C:\TALDELOR_logs") = False Then
            Form2.StatusBar.AppendText("TALDELOR_logs does not exist, will create one" + vbCrLf)
            My.Computer.FileSystem.CreateDirectory("C:\TALDELOR_logs")
        End If

        SaveFileDialog1.Filter = "Log file|*.log"
        SaveFileDialog1.Title = "Save log..."
        ' The suggested name is the scenery name plus launchStamp, so logs from different runs do
        ' not collide.
        SaveFileDialog1.FileName = sceneryName + "_Activatorlog_" + launchStamp + ".log"

        SaveFileDialog1.InitialDirectory = "C:\TALDELOR_logs"
        If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' The whole detailed log from Form2 is written with StreamWriter's default UTF-8 encoding,
        ' replacing any file of the same name. Cancel returns above without writing.
        Dim SaveFileLog As New System.IO.StreamWriter(SaveFileDialog1.FileName)
        SaveFileLog.Write(Form2.StatusBar.Text)
        SaveFileLog.Close()

    End Sub

    ''' <summary>
    ''' Prepares the two logging checkboxes. With no dll, or on FS9, both checkboxes and LogsBox are
    ''' disabled and the file work below is skipped. Otherwise it saves and removes the user's
    ''' SimConnect.ini, then sets the dll checkbox from the logger ini. Any change to Checked fires
    ''' the matching handler, which rewrites that ini.
    ''' </summary>
    Private Sub logon()
        LogsBox.Visible = True
        DllCheckBox.Visible = True
        SimCheckBox.Visible = True

        'First can not enable the Dll checkbox if no Dll name in the ini file
        If dllName = "" Or platformName = "FS9" Then
            DllCheckBox.Enabled = False
            SimCheckBox.Enabled = False
            LogsBox.Enabled = False
        End If

        ' Define the platform specific folder
        If platformName = "FSX" Then
            platformDocumentsDirectory = "Flight Simulator X Files"
        ElseIf platformName = "P3D" Then
            platformDocumentsDirectory = "Prepar3D Files"
        ElseIf platformName = "P3D2" Then
            platformDocumentsDirectory = "Prepar3D v2 Files"
        ElseIf platformName = "P3D3" Then
            platformDocumentsDirectory = "Prepar3D v3 Files"
        ElseIf platformName = "P3D4" Then
            platformDocumentsDirectory = "Prepar3D v4 Files"
        ElseIf platformName = "FSXSE" Then
            platformDocumentsDirectory = "Flight Simulator X Files"
        End If

        ' Check how SimConnect.ini inform debugging is working
        If dllName <> "" AndAlso platformName <> "FS9" Then
            ' The file looked for is SimConnect.ini under My Documents in the platform folder set
            ' above. When it is missing, nothing is copied and the checkbox is just cleared.
            If My.Computer.FileSystem.FileExists(Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, platformDocumentsDirectory) + "\SimConnect.ini") = False Then
                Form2.StatusBar.AppendText("No SimConnect.ini file" + vbCrLf)
                SimCheckBox.Checked = False
            Else
                ' If file exist check the content
                Form2.StatusBar.AppendText("SimConnect.ini exist" + vbCrLf)

                'First destroy any previously left backup
                ' If exist delete it
                If My.Computer.FileSystem.FileExists(Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, platformDocumentsDirectory) + "\SimConnect_beforeLHSlog" + launchStamp + ".ini") Then
                    Form2.StatusBar.AppendText("A backup already exist. Will be deleted (same name conflict)" + vbCrLf)
                    My.Computer.FileSystem.DeleteFile(Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, platformDocumentsDirectory) + "\SimConnect_beforeLHSlog" + launchStamp + ".ini")
                End If

                'Copy and delete the SimConnect.ini
                My.Computer.FileSystem.CopyFile(Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, platformDocumentsDirectory) + "\SimConnect.ini", Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, platformDocumentsDirectory) + "\SimConnect_beforeLHSlog" + launchStamp + ".ini")
                ' The user's SimConnect.ini is saved as SimConnect_beforeLHSlog + launchStamp + ".ini"
                ' and then deleted, so the checkbox starts from a known unchecked state.
                Form2.StatusBar.AppendText("Created a SimConnect.ini with name of SimConnect_beforeLHSlog.ini" + vbCrLf)

                My.Computer.FileSystem.DeleteFile(Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, platformDocumentsDirectory) + "\SimConnect.ini")
                Form2.StatusBar.AppendText("SimConnect.ini deleted." + vbCrLf)

                SimCheckBox.Checked = False
            End If

            ' Check the content of LHBP_log.ini
            If My.Computer.FileSystem.FileExists(appDataRoot + "\WelreVik\LHBP_log.ini") = False Then
                Form2.StatusBar.AppendText("No LHBP_log.ini file yet" + vbCrLf)
                DllCheckBox.Checked = False
            Else
                Form2.StatusBar.AppendText("LHBP_log.ini exist. Will be read." + vbCrLf)
                Dim linesdll() As String = File.ReadAllLines(appDataRoot + "\WelreVik\LHBP_log.ini")
                ' Index 1 holds the level line, in the layout written by
                ' DllCheckBox_CheckedChanged. Any text other than exactly "level=0" counts as
                ' logging on. A file with fewer than two lines throws here.
                If linesdll(1) <> "level=0" Then
                    DllCheckBox.Checked = True
                    Form2.StatusBar.AppendText("LHBP_log.ini line is not 'level=0' therefore LOG on mode: " + linesdll(1) + vbCrLf)
                Else
                    DllCheckBox.Checked = False
                    Form2.StatusBar.AppendText("LHBP_log.ini line says 'level=0' therefore OFF mode " + linesdll(1) + vbCrLf)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes the scenery's own area block from scenery.cfg by blanking its lines rather than
    ''' removing them, so every other area keeps its position. It finds the block from its Local=
    ''' line and takes a stamped backup, like an install does. It then rewrites scenery.cfg in
    ''' iso-8859-2 on every platform. dll.xml and any second block added with it are not touched.
    ''' </summary>
    Private Sub uninstall()

        '### SCENERY.CFG CONTENT DELETION

        ' Open the scenery.cfg
        ' Possibly with the correct code page
        Dim lines2() As String = File.ReadAllLines(CFGDataRoot + "scenery.cfg", System.Text.Encoding.GetEncoding("iso-8859-2"))

        ' Show the content of the scenery.cfg
        Form2.StatusBar.AppendText(vbCrLf + "---------- SCENERY.CFG START -----------" + vbCrLf)
        For i As Integer = 0 To lines2.Length - 1
            Form2.StatusBar.AppendText(lines2(i) + vbCrLf)
        Next
        Form2.StatusBar.AppendText(vbCrLf + "---------- SCENERY.CFG END -----------" + vbCrLf)

        ' Find the Local=Addon Scenery folder in scenery.cfg
        Dim localLine As Integer = Array.IndexOf(lines2, "Local=Addon Scenery\" + folderName)

        ' Now check what is the line of the local folder in scenery.cfg
        If localLine <> -1 Then
            Form2.StatusBar.AppendText("The Local=Addon Scenery\" + folderName + " entry exist in the following line : " & localLine & ". Will be deleted." + vbCrLf)
            ' Copy the original scenery.cfg
            If My.Computer.FileSystem.FileExists(CFGDataRoot + "scenery_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg") Then
                ' If exist delete it
                My.Computer.FileSystem.DeleteFile(CFGDataRoot + "scenery_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg")
                InformationBar.AppendText(CFGDataRoot + "scenery_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg already existed. It has been deleted." + vbCrLf)
            End If

            My.Computer.FileSystem.CopyFile(CFGDataRoot + "scenery.cfg", CFGDataRoot + "scenery_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg")
            Form2.StatusBar.AppendText("Backup was created of scenery.cfg as : scenery_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg" + vbCrLf)
            InformationBar.AppendText("Backup is scenery cfg was created as : scenery_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg" + vbCrLf)
            InformationBar.AppendText("Backup location of scenery cfg is: " + CFGDataRoot + vbCrLf)

            ' Looks back from the line above Local= for the nearest line starting with [Area or
            ' [area, checking at most seven lines. Example: a header at 45 with Local= at 50 gives
            ' indexstart 5 and blockStart 45.
            Dim indexstart As Integer = 1
            Dim blockStart As Integer
            Dim blockEnd As Integer = 0
            Dim i As Integer
            Do
                'Searching for the first [Area. lines before the specific block 
                'Option1 if the [Area. is toward the end of file
                'Option2 if the [Area. is toward the start of file
                If (Strings.Left(lines2(localLine - indexstart), 5) = "[Area" Or Strings.Left(lines2(localLine - indexstart), 5) = "[area") Then
                    blockStart = localLine - indexstart

                    Exit Do
                End If

                indexstart = indexstart + 1

            Loop While indexstart <= 7


            Dim notready As Integer = 0
            ' Walks forward from the Local= line itself (indexnext 1 is that line) until the next
            ' [Area header or the end of the array. Example: Local= at 50 and the next header at
            ' 53 gives indexnext 4 and blockEnd 50+4-2 = 52. If no header follows, the block
            ' runs to the last line, Length-1.
            Dim indexnext As Integer = 1
            Do While notready = 0
                'Searching for the next [Area. line after the specific block
                'Option1 if the [Area. is coming after the specific block
                'Option2 if the specific block is the last item in the scenery.cfg
                If indexnext + localLine - 1 = lines2.Length Then
                    blockEnd = lines2.Length - 1
                    notready = 1
                ElseIf (Strings.Left(lines2(localLine + indexnext - 1), 5) = "[Area" Or Strings.Left(lines2(localLine + indexnext - 1), 5) = "[area") Then
                    blockEnd = localLine + indexnext - 2
                    notready = 1
                End If
                indexnext = indexnext + 1
            Loop

            Form2.StatusBar.AppendText("Scenery.cfg content will be deleted from line : " & blockStart & " to " & blockEnd & vbCrLf)
            For i = blockStart To blockEnd
                lines2(i) = ""
            Next

            My.Computer.FileSystem.DeleteFile(CFGDataRoot + "scenery.cfg")
            Form2.StatusBar.AppendText("Old scenery.cfg has been deleted." + vbCrLf)

            ' The file is deleted first and rewritten from the edited array, so the stamped backup
            ' is the only copy if this write fails.
            Using outputFile As New StreamWriter(CFGDataRoot + "scenery.cfg", False, System.Text.Encoding.GetEncoding("iso-8859-2"))
                For i = 0 To lines2.Length - 1
                    outputFile.WriteLine(lines2(i))
                Next
            End Using

            Form2.StatusBar.AppendText("Új scenery.cfg megírva" + vbCrLf)


        Else
            InformationBar.AppendText("Can not find the Local=Addon Scenery\" + folderName + "entry in scenery.cfg. Task will be skipped." + vbCrLf)
        End If


        ProgressBar1.Value = 50

        ExitButton.Enabled = True

    End Sub

    ''' <summary>
    ''' Makes sure the simulator .cfg allows textures of at least 2048. It reads the first
    ''' TEXTURE_MAX_LOAD= value, asks the user when it is lower, and on Yes backs up and rewrites
    ''' the file. FS9 is skipped. It relies on dllXMLlocation, fsxCFGfile, sceneryName and
    ''' launchStamp set by Form1_Shown.
    ''' </summary>
    Private Sub textureset2048()

        If platformName = "FS9" Then
            InformationBar.AppendText("FS9-es platform. Kihagyjuk az fsx.cfg ellenőrzést." + vbCrLf)
            Exit Sub
        End If

        ' Check if the FSX.cfg exist
        If Not My.Computer.FileSystem.FileExists(Path.Combine(dllXMLlocation, fsxCFGfile + ".cfg")) Then
            InformationBar.AppendText(platformName + ".cfg NOT found" + vbCrLf)
            System.Windows.Forms.MessageBox.Show("Error 418. FSX.cfg was not found. Contact WelreVik at www.support.example/forum", "Error 418", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ExitButton.Enabled = True
            Exit Sub
        Else
            InformationBar.AppendText("fsx.cfg found" + vbCrLf)
        End If

        Dim fsxCFG() As String = File.ReadAllLines(Path.Combine(dllXMLlocation, fsxCFGfile + ".cfg"))
        Dim texturememorymax As Integer
        Dim texturememorymaxline As Integer = -1
        For i As Integer = 0 To fsxCFG.Length - 1
            ' Only the first TEXTURE_MAX_LOAD line is used. Without one, texturememorymax stays 0,
            ' which is below 2048, and texturememorymaxline stays -1.
            If Strings.Left(fsxCFG(i).Trim(ControlChars.Tab, " "c), 17) = "TEXTURE_MAX_LOAD=" Then
                ' The text after the 17-character key is parsed with Convert.ToInt32, which throws
                ' on non-numeric text. Example: "TEXTURE_MAX_LOAD=4096" gives 4096.
                texturememorymax = Convert.ToInt32(Mid(fsxCFG(i).Trim(ControlChars.Tab, " "c), 18))
                InformationBar.AppendText("TEXTURE_MAX_LOAD= value: " + texturememorymax.ToString + vbCrLf)
                texturememorymaxline = i
                Exit For
            End If
        Next


        ' Check the texture memory paramters

        If texturememorymax < 2048 Then
            ' Example: 1024 triggers the question, while 2048 or 4096 skip it. A YesNo box can
            ' only return Yes or No, so those two branches cover every answer.
            InformationBar.AppendText("Throwing question about TEXTURE_MAX_LOAD change." + vbCrLf)
            answer = System.Windows.Forms.MessageBox.Show("Your " + platformName + " setting is currently " & texturememorymax & " maximum texture resolution. This HD Texture pack requires at least 2048 setting." + vbCrLf + " " + vbCrLf + "Shall I set your TEXTURE_MAX_LOAD line in your " + platformName + ".cfg?" + vbCrLf + "Select NO if you want to change it by yourself" + "If you do not change it you will have no benefit installing this texture pack" + vbCrLf + "For further details contact WelreVik : http://support.example/forum/", "Resolution setting", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Can there be conflict if both FSX and FSX-SE is installed together? Meaning the fsx.cfg can be saved in the same location in Windows 7?? The system does not know to store in FSX or FSX-SE folder.
            If answer = Windows.Forms.DialogResult.No Then
                InformationBar.AppendText("Answer is: NO, file editing will be skipped." + vbCrLf)
            ElseIf answer = Windows.Forms.DialogResult.Yes Then
                InformationBar.AppendText("Answer is: YES, changing the file." + vbCrLf)
                ' On Yes the line is set to exactly 2048, whatever it held. Without one, a new
                ' line goes right under [GRAPHICS], which is added at the end if missing. A backup
                ' is taken before the original is deleted and rewritten.
                If texturememorymaxline = -1 Then
                    Dim cfgLines As New List(Of String)(fsxCFG)
                    If Not cfgLines.Contains("[GRAPHICS]") Then cfgLines.Add("[GRAPHICS]")
                    texturememorymaxline = cfgLines.IndexOf("[GRAPHICS]") + 1
                    cfgLines.Insert(texturememorymaxline, "")
                    fsxCFG = cfgLines.ToArray()
                End If
                fsxCFG(texturememorymaxline) = "TEXTURE_MAX_LOAD=2048"


                ' Backup at the first block
                If My.Computer.FileSystem.FileExists(dllXMLlocation + "\" + fsxCFGfile + "_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg") Then
                    ' If exist delete it
                    My.Computer.FileSystem.DeleteFile(dllXMLlocation + "\" + fsxCFGfile + "_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg")
                    InformationBar.AppendText(dllXMLlocation + "\" + fsxCFGfile + "_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg already existed. It has been deleted." + vbCrLf)
                End If


                ' The backup keeps the .cfg base name plus the scenery name and launchStamp, and
                ' it sits next to the original in dllXMLlocation.
                My.Computer.FileSystem.CopyFile(dllXMLlocation + "\" + fsxCFGfile + ".cfg", dllXMLlocation + "\" + fsxCFGfile + "_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg")
                InformationBar.AppendText(dllXMLlocation + "\" + fsxCFGfile + "_beforeWelreVik" + sceneryName + "_" + launchStamp + ".cfg" + vbCrLf)

                ' Delete the original fsx.cfg
                My.Computer.FileSystem.DeleteFile(dllXMLlocation + "\" + fsxCFGfile + ".cfg")
                InformationBar.AppendText("Régi " + fsxCFGfile + ".cfg törölve." + vbCrLf)

                ' Written with StreamWriter's default UTF-8 encoding, while the other rewritten
                ' files use an explicit code page.
                Using outputFile As New StreamWriter(dllXMLlocation + "\" + fsxCFGfile + ".cfg", False)
                    For i As Integer = 0 To fsxCFG.Length - 1
                        outputFile.WriteLine(fsxCFG(i))
                    Next
                End Using

                InformationBar.AppendText("Új scenery.cfg megírva" + vbCrLf)
                ProgressBar1.Value = 40


            End If

        End If



    End Sub

    ''' <summary>
    ''' Rebuilds the WelreVik logger ini whenever the checkbox changes, including when logon sets it
    ''' from the existing file.
    ''' </summary>
    Private Sub DllCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles DllCheckBox.CheckedChanged
        ' Turn on/off the LHBP_log.ini
        Dim linesini(4) As String
        ' The file is rebuilt from scratch each time as header, level, file_next_index and the log
        ' file prefix. linesini has five slots but only four are filled, so the fifth is written
        ' as an empty line.
        linesini(0) = ("[WelreVik DLL logger config]")
        linesini(1) = ("level=0")
        linesini(2) = ("file_next_index=0")
        linesini(3) = ("file_name=C:\TALDELOR_logs\" + sceneryName + "_log_")

        If My.Computer.FileSystem.FileExists(appDataRoot + "\WelreVik\LHBP_log.ini") Then
            ' Copying the third line of the existing file keeps the logger's file_next_index
            ' across rewrites. Only when no file exists does the counter start at 0.
            Dim linesdll() As String = File.ReadAllLines(appDataRoot + "\WelreVik\LHBP_log.ini")
            linesini(2) = (linesdll(2))
        Else
            linesini(2) = ("file_next_index=0")

        End If


        ' Checked writes level=4 and creates the log folder if needed; unchecked writes level=0.
        ' Label3 is hidden only when both checkboxes are off.
        If DllCheckBox.Checked Then
            InformationBar.AppendText("Dll log checkbox checked. Dll log set to 4" + vbCrLf)
            linesini(1) = ("level=4")

            If My.Computer.FileSystem.DirectoryExists("C:\TALDELOR_logs") = False Then
                Form2.StatusBar.AppendText("TALDELOR_logs folder does not exist, will create one" + vbCrLf)
                My.Computer.FileSystem.CreateDirectory("C:\TALDELOR_logs")
            End If
            Label3.Visible = True
        End If

        If Not DllCheckBox.Checked Then

            InformationBar.AppendText("Dll log checkbox unchecked. Dll log set to 0" + vbCrLf)
            linesini(1) = ("level=0")

            If Not SimCheckBox.Checked Then
                Label3.Visible = False
            End If

        End If

        ' The logger ini's folder under AppData is created if needed, because the StreamWriter
        ' below does not create directories.
        If Not My.Computer.FileSystem.DirectoryExists(appDataRoot + "\WelreVik") Then
            Form2.StatusBar.AppendText("Directory " + appDataRoot + "\WelreVik\LHBP_log.ini does not exist. Will be created." + vbCrLf)
            My.Computer.FileSystem.CreateDirectory(appDataRoot + "\WelreVik")
        End If

        Using outputFile As New StreamWriter(appDataRoot + "\WelreVik\LHBP_log.ini", False)
            For i As Integer = 0 To linesini.Length - 1
                outputFile.WriteLine(linesini(i))
            Next
        End Using

        InformationBar.AppendText("LHBP_log.ini updated." + vbCrLf)


    End Sub

    Private Sub SimCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles SimCheckBox.CheckedChanged
        ' Check if the SimConnect.ini exist               
        Dim linessim(5) As String

        ' Both states write a six-line SimConnect.ini with the same file pattern and index; only
        ' the level and console lines differ. When checked, the log folder on C: is created first.
        If SimCheckBox.Checked Then

            InformationBar.AppendText("Simconnect log ON" + vbCrLf)

            If My.Computer.FileSystem.DirectoryExists("C:\TALDELOR_logs") = False Then
                Form2.StatusBar.AppendText("TALDELOR_logs does not exist, will create one" + vbCrLf)
                My.Computer.FileSystem.CreateDirectory("C:\TALDELOR_logs")
            End If

            linessim(0) = ("[SimConnect]")
            linessim(1) = ("level=Verbose")
            linessim(2) = ("console=Yes")
            linessim(3) = ("; OutputDebugString=No")
            linessim(4) = ("file=c:\TALDELOR_logs\simconnect_" + platformName + "_%03u.log")
            linessim(5) = ("file_next_index=1")
            Label3.Visible = True

        End If

        If Not SimCheckBox.Checked Then

            InformationBar.AppendText("Simconnect log OFF" + vbCrLf)

            linessim(0) = ("[SimConnect]")
            linessim(1) = ("level=Off")
            linessim(2) = ("console=No")
            linessim(3) = ("; OutputDebugString=No")
            linessim(4) = ("file=c:\TALDELOR_logs\simconnect_" + platformName + "_%03u.log")
            linessim(5) = ("file_next_index=1")

            If Not DllCheckBox.Checked Then
                Label3.Visible = False
            End If

        End If

        ' The path uses platformDocumentsDirectory, which logon sets. Each change overwrites any
        ' SimConnect.ini in that folder.
        Using outputFile As New StreamWriter(Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, platformDocumentsDirectory) + "\SimConnect.ini", False)
            For i As Integer = 0 To linessim.Length - 1
                outputFile.WriteLine(linessim(i))
            Next
        End Using

        InformationBar.AppendText("Simconnect.ini updated." + vbCrLf)

    End Sub
End Class
