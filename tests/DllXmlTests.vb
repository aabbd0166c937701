''' <summary>
''' Checks how Form1 adds the Sample.dll Launch.Addon entry to dll.xml in CfgDir on P3D4. Each test
''' prepares the ini and simulator through Install, runs the whole pass with Start, then compares
''' the file, its backup and the recorded captions.
''' </summary>
Public Class DllXmlTests
  Inherits Harness

  ''' <summary>
  ''' These are the expected lines from Name to the closing tag. The opening tag stays in each
  ''' expected text, because where it lands is what the tests check.
  ''' </summary>
  Private Shared ReadOnly Entry As String() = {"      <Name>Sample.dll</Name>", "      <Disabled>False</Disabled>", "      <Path>Modules\Sample.dll</Path>", "      <Commandline></Commandline>", "  </Launch.Addon>"}

  Private ReadOnly Property DllXml As String
    Get
      Return Path.Combine(CfgDir, "dll.xml")
    End Get
  End Property

  ''' <summary>
  ''' Lay creates CfgDir, so the planted dll.xml must be written after it; Nothing leaves the file
  ''' absent.
  ''' </summary>
  Private Sub Install(before As String)
    Ini("P3D4", "Freeware", "Sample.dll")
    Lay("P3D4")
    If before IsNot Nothing Then File.WriteAllText(DllXml, before)
  End Sub

  <Fact>
  Public Sub A_missing_dll_xml_is_made_with_the_entry()
    Install(Nothing)
    Start()
    Assert.Contains("Error 423", Captions)
    ' A new file brings Error 423. Only the first four entry lines are compared, joined by LF
    ' because Text drops CR.
    Assert.Contains(Join(Entry.Take(4).ToArray(), vbLf), Text(DllXml))
    Assert.True(Form.DoneLabel.Visible)
  End Sub

  ''' <summary>
  ''' In both texts '|' is a line break and '#' stands for the entry lines. The entry, with its own
  ''' opening tag, goes in front of the first Launch.Addon, or before &lt;/SimBase.Document&gt; when
  ''' there is none.
  ''' </summary>
  <Theory>
  <InlineData("<SimBase.Document>|  <Launch.Addon>|    <Name>Other.dll</Name>|  </Launch.Addon>|  <Launch.Addon>|  </Launch.Addon>|</SimBase.Document>",
              "<SimBase.Document>|  <Launch.Addon>|#|  <Launch.Addon>|    <Name>Other.dll</Name>|  </Launch.Addon>|  <Launch.Addon>|  </Launch.Addon>|</SimBase.Document>")>
  <InlineData("<SimBase.Document>|  <Descr>Launch</Descr>|</SimBase.Document>",
              "<SimBase.Document>|  <Descr>Launch</Descr>|  <Launch.Addon>|#|</SimBase.Document>")>
  Public Sub The_entry_goes_before_the_first_addon_or_the_closing_tag_with_a_backup(before As String, after As String)
    Install(before.Replace("|", vbLf))
    Start()
    Assert.Equal(after.Replace("#", Join(Entry, "|")).Replace("|", vbLf) & vbLf, Text(DllXml))
    ' Single() demands exactly one dll_beforeWelreVikSample_ backup, holding the text as it was.
    Assert.Equal(before.Replace("|", vbLf), Text(Directory.GetFiles(CfgDir, "dll_beforeWelreVikSample_*.xml").Single()))
  End Sub

  <Fact>
  Public Sub A_dll_xml_without_closing_tag_stops_at_413()
    Install("<SimBase.Document>")
    Assert.Throws(Of ComponentModel.Win32Exception)(AddressOf Start)
    Assert.Contains("Error413", Captions)
  End Sub

  <Fact>
  Public Sub An_existing_entry_is_left_alone()
    ' The Name line is tab-indented, unlike a written entry, yet it counts as present: nothing is
    ' rewritten and no backup appears.
    Dim before = "<SimBase.Document>" & vbLf & "  <Launch.Addon>" & vbLf & vbTab & "<Name>Sample.dll</Name>" & vbLf & "  </Launch.Addon>" & vbLf & "</SimBase.Document>"
    Install(before)
    Start()
    Assert.Equal(before, Text(DllXml))
    Assert.Empty(Directory.GetFiles(CfgDir, "dll_before*"))
  End Sub

  <Fact>
  Public Sub Without_the_CPP_redistributable_a_warning_is_shown_and_the_install_goes_on()
    Install(Nothing)
    ' This removes the C++ value that Lay set, so only Error 425 is shown and the pass still
    ' reaches DoneLabel.
    Registry.LocalMachine.DeleteSubKeyTree("Software\Microsoft\VisualStudio")
    Start()
    Assert.Contains("Error 425 - C++ redistributable", Captions)
    Assert.True(Form.DoneLabel.Visible)
  End Sub

  <Fact>
  Public Sub Nothing_is_done_with_an_empty_Dll_or_on_FS9()
    Install(Nothing)
    ' Rewriting the ini after Install leaves an empty Dll, and no dll.xml is made.
    Ini("P3D4", "Freeware", "")
    Start()
    Assert.False(File.Exists(DllXml))
    Ini("FS9", "Freeware", "Sample.dll")
    Lay("FS9")
    Start()
    Assert.Contains("FS9 platform, dll.xml writing will be skipped", Log)
    Assert.DoesNotContain("Error 423", Captions)
    Assert.True(Form.DoneLabel.Visible)
  End Sub

End Class
