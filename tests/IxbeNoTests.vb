Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' Runs IxbeNo as a caller does: created with a key and a program name, shown in a Form and started
''' with its button. Each test writes its own setup file, makes its own registry keys and folders,
''' and removes them.
''' </summary>
Public Class IxbeNoTests
    Implements IDisposable

    Private Const password As String = "softDesk"
    ''' <summary>
    ''' The folder the program runs from: setup files are written here, the control's root is taken
    ''' from it, and several checks point at it as a path that always exists.
    ''' </summary>
    Private ReadOnly appPath As String = My.Application.Info.DirectoryPath
    ' The control's root: the first three characters of the program's folder
    Private ReadOnly root As String = appPath.Substring(0, 3)
    ''' <summary>
    ''' Undo steps, added as each test creates something and run last-added-first in Dispose, so a
    ''' report file goes before its setup file and an inner item goes before anything created
    ''' earlier.
    ''' </summary>
    Private ReadOnly cleanups As New List(Of Action)
    Private host As Form

    ''' <summary>
    ''' The form is disposed before any undo step runs, so the control is gone before its files,
    ''' keys and folders are removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If host IsNot Nothing Then host.Dispose()
        For i As Integer = cleanups.Count - 1 To 0 Step -1
            cleanups(i)()
        Next
    End Sub

    ' Shows the control in a Form, which raises its Load event
    Private Function showControl(ByVal key As String, ByVal programName As String) As IxbeNo
        ' Each test shows one control, and this field keeps its form so that Dispose can close it.
        host = New Form
        Dim ctl As New IxbeNo(key, programName)
        host.Controls.Add(ctl)
        host.Show()
        ' Show raises the control's Load event, and DoEvents handles the messages still waiting,
        ' so the control is fully built before the test looks at it.
        Application.DoEvents()
        Return ctl
    End Function

    ' Writes Diag<programName>.xml beside the program (none for Nothing) and runs the diagnostic
    Private Function runDiagnostic(ByVal programName As String, ByVal setup As XElement) As IxbeNo
        ' For programName "FullRun" this is DiagFullRun.xml in the program's folder, the file the
        ' control reads its checks from.
        Dim setupFile As String = Path.Combine(appPath, "Diag" & programName & ".xml")
        ' Passing Nothing writes no file, which is how the test for a missing setup file gets its
        ' interruption.
        If setup IsNot Nothing Then setup.Save(setupFile)
        cleanups.Add(Sub() File.Delete(setupFile))
        cleanups.Add(Sub() File.Delete(reportPath(programName)))
        Dim ctl As IxbeNo = showControl(password, programName)
        ' B_start must be a direct child of the control. The assertions follow straight after the
        ' click, so the tests expect the whole run to finish inside it.
        CType(ctl.Controls.Find("B_start", False)(0), Button).PerformClick()
        Return ctl
    End Function

    ' On Linux the report lands in Diagnostic/ under the current folder
    Private Shared Function reportPath(ByVal programName As String) As String
        ' A relative path, so it follows the current folder. Month and day are not zero-padded, so
        ' month 3 and day 5 give "-3-5".
        Return Path.Combine("Diagnostic", "DiagResult" & programName & "_" & Now.Year & "-" & Now.Month & "-" & Now.Day & ".xml")
    End Function

    ' Creates a folder, and removes afterwards the outermost folder that this made
    Private Sub makeFolder(ByVal folder As String)
        Dim outer As String = folder
        ' Walks up until the parent exists. If only root/windows exists, a request for
        ' root/windows/assembly/GAC_MSIL/X ends with outer = root/windows/assembly.
        While Not Directory.Exists(Path.GetDirectoryName(outer))
            outer = Path.GetDirectoryName(outer)
        End While
        ' A folder that already existed gets no undo step, so the test never deletes what it did
        ' not make.
        If Not Directory.Exists(outer) Then cleanups.Add(Sub() Directory.Delete(outer, True))
        Directory.CreateDirectory(folder)
    End Sub

    ' Creates a registry key, and removes afterwards the outermost key that this made
    Private Function makeKey(ByVal hive As RegistryKey, ByVal keyPath As String) As RegistryKey
        Dim parts() As String = keyPath.Split("\"c)
        ' Tries each prefix from the shortest. For "Software\ElreTiaTest\FullRun" with only
        ' Software present, the first missing prefix is Software\ElreTiaTest, and that whole tree
        ' is removed afterwards.
        For i As Integer = 1 To parts.Length
            Dim outer As String = String.Join("\", parts, 0, i)
            If hive.OpenSubKey(outer) Is Nothing Then
                cleanups.Add(Sub() hive.DeleteSubKeyTree(outer))
                Exit For
            End If
        Next
        ' This opens the key if it already exists or creates it if not, and callers close the
        ' returned key with Using.
        Return hive.CreateSubKey(keyPath)
    End Function

    Private Shared Function text(ByVal ctl As Control, ByVal name As String) As String
        ' Searches all nested controls and takes the first match. It throws if none is found, so a
        ' renamed label fails the test at this point.
        Return ctl.Controls.Find(name, True)(0).Text
    End Function

    Private Shared Function panel(ByVal ctl As IxbeNo) As Control
        Return ctl.Controls.Find("P_pan", False)(0)
    End Function

    ' The panel's rows in order, each as "name: info"
    Private Shared Function rows(ByVal ctl As IxbeNo) As String()
        ' Rows come in the panel's own order. A row reads like "File check: There: File/directory
        ' found!", since the name label already holds the check type.
        Return panel(ctl).Controls.Cast(Of Control)().Select(Function(r) text(r, "L_name") & ": " & text(r, "L_info")).ToArray()
    End Function

    <Fact>
    Public Sub WrongKeyLocksTheControl()
        ' Any key other than the one in the password constant should lock the control.
        Dim ctl As IxbeNo = showControl("wrong key", "LockTest")
        Assert.Equal(1, ctl.Controls.Count)
        Dim lockLabel As Label = Assert.IsType(Of Label)(ctl.Controls(0))
        Assert.Equal("Component locked!", lockLabel.Text)
        Assert.Equal(New Size(100, 20), lockLabel.Size)
        ' Centred to the pixel: the control's size may be odd once scaled to the font
        Assert.InRange(2 * lockLabel.Left + 100 - ctl.Width, -1, 1)
        Assert.InRange(2 * lockLabel.Top + 20 - ctl.Height, -1, 1)
    End Sub

    <Fact>
    Public Sub FullRunShowsEveryCheckAndWritesTheReport()
        Using key As RegistryKey = makeKey(Registry.CurrentUser, "Software\ElreTiaTest\FullRun")
            ' The ampersand shows that the report keeps this text as it is written. The
            ' multi-string value is expected as "one, two" and the binary value as "01-02-0A".
            key.SetValue("alpha", "one & two")
            key.SetValue("list", {"one", "two"}, RegistryValueKind.MultiString)
            ' A subkey should show up as a nested KEY element in the report.
            key.CreateSubKey("Sub").SetValue("bytes", New Byte() {1, 2, 10}, RegistryValueKind.Binary)
        End Using
        Dim gac As String = root & "windows/assembly/GAC_MSIL/ElreTiaTest.Gac/"
        makeFolder(gac & "1.0.0.0__0123456789abcdef")
        makeFolder(gac & "2.0.0.0__0123456789abcdef")
        Dim files As String = Path.Combine(appPath, "FullRunFiles")
        makeFolder(Path.Combine(files, "sub"))
        File.WriteAllText(Path.Combine(files, "a & b.txt"), "a")
        File.WriteAllText(Path.Combine(files, "sub", "b.txt"), "b")

        Dim ctl As IxbeNo = runDiagnostic("FullRun",
            <DIAGNOSTIC>
                <REGCHECK><NAME>Keys</NAME><LOCATION>Current user</LOCATION><PATH>Software\ElreTiaTest\FullRun</PATH><SEARCH_TYPE>List keys</SEARCH_TYPE></REGCHECK>
                <GACCHECK><NAME>Library</NAME><ASSEMBLYNAME>ElreTiaTest.Gac</ASSEMBLYNAME><REQUIREDVERSION>1.0.0.0</REQUIREDVERSION><PATH>GAC_MSIL</PATH></GACCHECK>
                <FILECHECK><NAME>Folder</NAME><PATH><%= files %></PATH><SEARCH_TYPE>List files</SEARCH_TYPE></FILECHECK>
                <FILECHECK><NAME>There</NAME><PATH><%= Path.Combine(files, "a & b.txt") %></PATH><SEARCH_TYPE>Exists</SEARCH_TYPE></FILECHECK>
                <FILECHECK><NAME>Gone</NAME><PATH><%= Path.Combine(files, "gone.txt") %></PATH><SEARCH_TYPE>Exists</SEARCH_TYPE></FILECHECK>
            </DIAGNOSTIC>)

        Assert.Equal("Diagnostic complete!", text(ctl, "L_status"))
        Dim shown() As String = rows(ctl)
        ' The first two rows are the system rows, and the rows for the checks follow them.
        Assert.StartsWith("Operating system: ", shown(0))
        Assert.StartsWith("Operating system service pack: ", shown(1))
        Assert.Equal({"Registry check: Keys: Keys listed!",
                      "Resource check: Library: ElreTiaTest.Gac v1.0.0.0 found!",
                      "File check: Folder: Files listed!",
                      "File check: There: File/directory found!",
                      "File check: Gone: File/directory missing!"}, shown.Skip(2))
        ' Seven rows of 35 pixels each: two system rows plus five checks.
        Assert.Equal(7 * 35, panel(ctl).Height)

        Dim report As XElement = XElement.Load(reportPath("FullRun"))
        Assert.Single(report.<SYSTEM_RESULT>.<OPERATING_SYSTEM>)
        Assert.Single(report.<SYSTEM_RESULT>.<SERVICE_PACK>)
        Dim keys As IEnumerable(Of XElement) = report.<REGCHECK_RESULT>.<REGCHECK>.<KEY>
        Assert.Equal({"alpha = one & two", "list = one, two"}, keys.<FOUND_VALUE>.Select(Function(v) v.Value).OrderBy(Function(v) v))
        Assert.Equal("bytes = 01-02-0A", keys.<KEY>.<FOUND_VALUE>.Value)
        Dim gacCheck As IEnumerable(Of XElement) = report.<GACCHECK_RESULT>.<GACCHECK>
        Assert.Equal(2, gacCheck.<FOUND>.Count())
        Assert.Equal("Resource found", gacCheck.<RESULT>.Value)
        Dim fileChecks As IEnumerable(Of XElement) = report.<FILECHECK_RESULT>.<FILECHECK>
        Assert.EndsWith("a & b.txt", fileChecks.<DIRECTORY>.<FOUND_FILE>.Value)
        Assert.EndsWith("b.txt", fileChecks.<DIRECTORY>.<DIRECTORY>.<FOUND_FILE>.Value)
        Assert.Equal({"Files listed", "File/directory found", "File/directory missing"}, fileChecks.<RESULT>.Select(Function(r) r.Value))
    End Sub

    <Fact>
    Public Sub MissingSetupFileInterruptsTheRun()
        Dim ctl As IxbeNo = runDiagnostic("NoSetup", Nothing)
        Assert.Equal("Diagnostic interrupted!", text(ctl, "L_status"))
        ' The status label is expected to show the exception's type and then the path of the
        ' missing setup file.
        Assert.Contains("FileMissingException: ", text(ctl, "L_start"))
        Assert.EndsWith("DiagNoSetup.xml", text(ctl, "L_start"))
        Assert.False(File.Exists(reportPath("NoSetup")))
    End Sub

    <Fact>
    Public Sub CheckThatThrowsStopsTheRunWithNoReport()
        ' LOCATION is matched exactly: "Current User" is none of Users, Machine and Current user
        Dim ctl As IxbeNo = runDiagnostic("BadLocation",
            <DIAGNOSTIC>
                <REGCHECK><NAME>Keys</NAME><LOCATION>Current User</LOCATION><PATH>Software</PATH><SEARCH_TYPE>List keys</SEARCH_TYPE></REGCHECK>
                <FILECHECK><NAME>After</NAME><PATH><%= appPath %></PATH><SEARCH_TYPE>Exists</SEARCH_TYPE></FILECHECK>
            </DIAGNOSTIC>)
        Assert.Equal("Diagnostic interrupted!", text(ctl, "L_status"))
        Assert.EndsWith("Unknown location.", text(ctl, "L_start"))
        ' Only the two system rows and the failing check are shown. The FILECHECK after it never
        ' runs.
        Assert.Equal(3, rows(ctl).Length)
        ' A run that is interrupted writes no report at all.
        Assert.False(File.Exists(reportPath("BadLocation")))
    End Sub

    <Fact>
    Public Sub ChecksFollowLocationSearchTypeVersionAndPlaceholder()
        ' The key goes under this subkey of HKEY_USERS, and the test expects the Users location to
        ' read it there.
        Using key As RegistryKey = makeKey(Registry.Users, "S-1-5-18\Software\ElreTiaTest")
            key.SetValue("system", "yes")
        End Using
        makeFolder(root & "windows/assembly/GAC_MSIL/ElreTiaTest.Gac/2.0.0.0__0123456789abcdef")
        Dim ini As String = root & "windows/ElreTiaTest.ini"
        ' An empty file is enough, because the check only asks whether it exists.
        File.WriteAllText(ini, "")
        cleanups.Add(Sub() File.Delete(ini))

        Dim ctl As IxbeNo = runDiagnostic("Branches",
            <DIAGNOSTIC>
                <REGCHECK><NAME>System</NAME><LOCATION>Users</LOCATION><PATH>Software\ElreTiaTest</PATH><SEARCH_TYPE>List keys</SEARCH_TYPE></REGCHECK>
                <REGCHECK><NAME>Exists</NAME><LOCATION>Current user</LOCATION><PATH>Software</PATH><SEARCH_TYPE>Exists</SEARCH_TYPE></REGCHECK>
                <GACCHECK><NAME>Library</NAME><ASSEMBLYNAME>ElreTiaTest.Gac</ASSEMBLYNAME><REQUIREDVERSION>1.0.0.0</REQUIREDVERSION><PATH>GAC_MSIL</PATH></GACCHECK>
                <FILECHECK><NAME>Ini</NAME><PATH>%Windows%ElreTiaTest.ini</PATH><SEARCH_TYPE>Exists</SEARCH_TYPE></FILECHECK>
                <FILECHECK><NAME>Folder</NAME><PATH>%Windows%</PATH><SEARCH_TYPE>Exists</SEARCH_TYPE></FILECHECK>
            </DIAGNOSTIC>)

        Assert.Equal({"Registry check: System: Keys listed!",
                      "Registry check: Exists: Unknown search type!",
                      "Resource check: Library: ElreTiaTest.Gac v1.0.0.0 missing!",
                      "File check: Ini: File/directory found!",
                      "File check: Folder: File/directory found!"}, rows(ctl).Skip(2))
        Dim report As XElement = XElement.Load(reportPath("Branches"))
        Assert.Equal("system = yes", report.<REGCHECK_RESULT>.<REGCHECK>.<KEY>.<FOUND_VALUE>.Value)
        Assert.Equal({"Keys listed", "Unknown search type"}, report.<REGCHECK_RESULT>.<REGCHECK>.<RESULT>.Select(Function(r) r.Value))
        Assert.Equal("Resource missing", report.<GACCHECK_RESULT>.<GACCHECK>.<RESULT>.Value)
    End Sub

    <Fact>
    Public Sub PanelStopsGrowingAfterNineRowsAndRowsGoOnUnderIt()
        Dim setup As New XElement("DIAGNOSTIC")
        For i As Integer = 1 To 10
            setup.Add(<FILECHECK><NAME>File <%= i %></NAME><PATH><%= appPath %></PATH><SEARCH_TYPE>Exists</SEARCH_TYPE></FILECHECK>)
        Next
        Dim ctl As IxbeNo = runDiagnostic("LongList", setup)
        ' Ten checks plus two system rows make 12 rows, but the panel stops at 9 × 35 = 315
        ' pixels.
        Assert.Equal(315, panel(ctl).Height)
        ' The rows keep their 35-pixel spacing past the panel's height: their tops run 0, 35 and
        ' so on up to 385.
        Assert.Equal(Enumerable.Range(0, 12).Select(Function(i) i * 35), panel(ctl).Controls.Cast(Of Control)().Select(Function(r) r.Top))
    End Sub

End Class
