Option Explicit On
Option Strict On

Imports System.IO
Imports System
Imports Microsoft.Win32
Imports System.Xml
Imports System.Management
Imports System.Security

''' <summary>
''' This user control runs the diagnostic for one program. It records operating system details, then
''' the registry, GAC and file checks listed in Diag&lt;progName&gt;.xml, and writes an XML report
''' under dataPath\Diagnostic.
''' </summary>
Public Class IxbeNo

    ' Private variables
    Private pKey As String = "softDesk"          ' Component password
    Private unlocked As Boolean = False          ' Is component unlocked
    Private progName As String                   ' Program name
    Private appPath As String                    ' Application path
    Private dataPath As String                   ' Data path
    Private root As String                       ' Root directory
    Private xmlFile As XmlDocument               ' XML document with system information
    Private sysResult As ArrayList               ' String for system result
    Private regResult As ArrayList               ' String for registry result
    Private gacResult As ArrayList               ' String for resource result
    Private fileResult As ArrayList              ' String for file result
    Private xmlResult As String = ""             ' Path to the file with result
    Private dy As Integer = 0                    ' dY-position in panel for results
    Private maxy As Integer = 315                ' Max dY-position in panel for results

    '  Object creation
    Public Sub New(ByVal key As String, ByVal programName As String)

        ' Initialize component
        Call InitializeComponent()

        ' Ceck password
        If key = pKey Then
            unlocked = True
            progName = programName
        End If
    End Sub

    ' Load and initialize component
    Private Sub init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' unlocked is set only in the constructor, and only when the key matches. Otherwise the
        ' designed controls are replaced by a single message.
        If unlocked Then
            ' Correct password
            ' Initialize form
            initForm()

            ' Set paths
            appPath = My.Application.Info.DirectoryPath & "\"
            ' Keeps the parent folder with a trailing backslash, so "C:\Data\X\Y\Z" becomes
            ' "C:\Data\X\Y\". The Diagnostic folder for results is created under it.
            dataPath = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData
            dataPath = dataPath.Substring(0, dataPath.LastIndexOf("\") + 1)
        Else
            ' Incorrect password
            Me.Controls.Clear()
            Dim lockLabel As New Label
            lockLabel.Text = "Component locked!"
            lockLabel.AutoSize = False
            lockLabel.TextAlign = ContentAlignment.MiddleCenter
            ' At the designed size of 342x518, the 100x20 label sits at (121, 249), which centres
            ' it.
            lockLabel.SetBounds(CInt(Me.Size.Width / 2 - 50), CInt(Me.Size.Height / 2 - 10), 100, 20)
            Me.Controls.Add(lockLabel)
        End If
    End Sub

    ' Scan the system for operating system information
    Private Sub scanSystem()
        Try
            Dim scanItem As ScanElement                                           ' ScanElement to be added
            Dim mObj As Management.ManagementObject                               ' Management object
            Dim mObjs As Management.ManagementObjectCollection                    ' Collection of Management objects
            Dim mSearch As System.Management.ManagementObjectSearcher             ' Compiler to search Management objects from query
            Dim result As String                                                  ' Result information

            ' *** Scan operating sysyem ***
            Call setActive("Scanning system ...")
            ' The scan runs on the UI thread and blocks the message loop, so each Update() call is
            ' what repaints the labels and new scan rows while work is in progress.
            Me.Update()

            ' Initialize ScanElement for opertaing system and add it
            scanItem = New ScanElement("Operating system", "", dy)
            Call updatePan()
            Me.P_pan.Controls.Add(scanItem)
            Me.Update()

            ' Initialize result string
            result = ""

            ' Get windows operating system name
            result &= My.Computer.Info.OSFullName

            ' Get windows operating system information
            result &= ", " & My.Computer.Info.OSPlatform

            ' Add result to XML result and to ScanElement
            Call sysResult.Add("<OPERATING_SYSTEM>" & result & "</OPERATING_SYSTEM>")
            Call scanItem.setInfo(ScanElement.scanStatus.Info, result)
            Me.Update()

            ' *** Scan operating system service pack ***
            ' Initialize ScanElement for service pack and add it
            scanItem = New ScanElement("Operating system service pack", "", dy)
            Call updatePan()
            Me.P_pan.Controls.Add(scanItem)
            Me.Update()

            ' Initialize management searcher
            mSearch = New System.Management.ManagementObjectSearcher("Select * From Win32_OperatingSystem")
            mObjs = mSearch.Get()

            ' Get operating system service pack
            For Each mObj In mObjs
                ' A missing CSDVersion converts to Nothing and is written as an empty SERVICE_PACK
                ' element. If there are several instances, the last one's value is kept.
                result = CType(mObj.Item("CSDVersion"), String)
            Next

            ' Add result to XML result and to ScanElement
            Call sysResult.Add("<SERVICE_PACK>" & result & "</SERVICE_PACK>")
            Call scanItem.setInfo(ScanElement.scanStatus.Info, result)
            Me.Update()

        Catch ex As Exception
            Call setError(ex.Message)
        End Try
    End Sub

    Private Sub scanFromXML()
        Try
            Dim regNodeList As XmlNodeList
            Dim gacNodeList As XmlNodeList
            Dim fileNodeList As XmlNodeList
            Dim node As XmlNode

            ' Check if the XML file with diagnostic information exists
            Dim configFile As New System.IO.FileInfo(appPath & "Diag" & progName & ".xml")
            If configFile.Exists Then
                ' Update progress information
                Call setActive("Loading data ...")
                Me.Update()

                ' Open XML configuration file
                xmlFile = New XmlDocument
                ' With no resolver, external entities and DTDs named in the setup file are not
                ' fetched while loading.
                xmlFile.XmlResolver = Nothing
                xmlFile.Load(appPath & "Diag" & progName & ".xml")

                ' *** Check the registry ***

                ' Update progress information
                Call setActive("Checking registry ...")
                Me.Update()

                ' Go through all nodes
                regNodeList = xmlFile.GetElementsByTagName("REGCHECK")
                ' Every REGCHECK node needs NAME, LOCATION, PATH and SEARCH_TYPE children. A
                ' missing one gives Nothing and a NullReferenceException, which ends the whole run
                ' in the Catch below.
                For Each node In regNodeList
                    ' Call to check registry node
                    Call checkReg(node)
                Next

                ' *** Check resources ***

                ' Update progress information
                Call setActive("Checking resources ...")
                Me.Update()

                ' Go through all nodes
                gacNodeList = xmlFile.GetElementsByTagName("GACCHECK")
                For Each node In gacNodeList
                    ' Call to check resource node
                    Call checkGac(node)
                Next

                ' *** Check files ***

                ' Update progress information
                Call setActive("Checking files ...")
                Me.Update()

                ' Go through all nodes
                fileNodeList = xmlFile.GetElementsByTagName("FILECHECK")
                For Each node In fileNodeList
                    ' Call to check file node
                    Call checkFile(node)
                Next

                ' Update progress information
                Call setActive("Prints results ...")
                Me.Update()

                ' Create output result in XML
                Call makeXML()

                ' Update progress information
                Me.L_status.Text = "Diagnostic complete!"
                Call setActive("")
                Me.L_progress.Style = ProgressBarStyle.Blocks
                Me.L_progress.Value = 100

                ' Check for result
                If xmlResult = "" Then
                    ' Incomplete result
                    Me.B_send.Enabled = False
                    Me.B_view.Enabled = False
                    Me.L_result.Text = "Result file couldn't be created. Please try again."
                End If

                ' Show completion information
                Me.B_send.Visible = True
                Me.B_view.Visible = True
                Me.L_result.Visible = True
            Else
                ' XML configuration file does not exist
                Call setError("Error diagnosting" & vbCrLf & "- FileMissingException: " & appPath & "Diag" & progName & ".xml")
            End If
        Catch ex As Exception
            ' An exception from any check lands here, so the remaining checks are skipped and
            ' makeXML is never reached. No partial report is written.
            Call setError("Error diagnosting" & vbCrLf & "- " & ex.Message)
        End Try
    End Sub

    Private Sub checkReg(ByVal node As XmlNode)
        ' Create new ScanElement and show
        Dim scanItem As New ScanElement("Registry check: " & node.Item("NAME").InnerText, "", dy)
        Call updatePan()
        Me.P_pan.Controls.Add(scanItem)
        Me.Update()

        Dim searchPath As String

        regResult.Add("<REGCHECK>")
        regResult.Add("<NAME>" & SecurityElement.Escape(node.Item("NAME").InnerText) & "</NAME>")
        regResult.Add("<LOCATION>" & SecurityElement.Escape(node.Item("LOCATION").InnerText) & "</LOCATION>")
        regResult.Add("<PATH>" & SecurityElement.Escape(node.Item("PATH").InnerText) & "</PATH>")
        regResult.Add("<SEARCH_TYPE>" & SecurityElement.Escape(node.Item("SEARCH_TYPE").InnerText) & "</SEARCH_TYPE>")

        Try
            ' Get the correct registry key
            Dim mainKey As RegistryKey = Registry.Users
            Select Case node.Item("LOCATION").InnerText
                ' *** Users ***
                Case "Users"
                    mainKey = Registry.Users
                    ' *** Machine ***
                Case "Machine"
                    mainKey = Registry.LocalMachine
                    ' *** Current user ***
                Case "Current user"
                    mainKey = Registry.CurrentUser
                ' LOCATION is matched exactly and is case-sensitive, for example "Current user"
                ' but not "Current User".
                Case Else
                    ' Throw exception, unexpected location
                    Throw New Exception("Error checking registry key/keys." & vbCrLf & "- Unknown location.")
            End Select

            ' Get the path
            searchPath = node.Item("PATH").InnerText

            ' Check for search type
            If (node.Item("SEARCH_TYPE").InnerText = "List keys") Then
                ' *** List keys ***
                Try
                    Dim sKey As RegistryKey
                    ' Only in the Users hive is PATH taken as relative to the S-1-5-18 subkey. For
                    ' the other locations it is relative to the hive root.
                    If node.Item("LOCATION").InnerText = "Users" Then
                        ' Special case for users
                        sKey = mainKey.OpenSubKey("S-1-5-18\" & searchPath, False)
                    Else
                        ' *** Machine / Current user ***
                        sKey = mainKey.OpenSubKey(searchPath, False)
                    End If

                    ' Call the function to check registry
                    Call scanReg(sKey)
                    ' The key is closed only after scanReg has walked the whole subtree beneath
                    ' it.
                    sKey.Close()
                    sKey = Nothing

                    ' Add information about registry key ok
                    Call scanItem.setInfo(ScanElement.scanStatus.Info, "Keys listed!")
                    Call regResult.Add("<RESULT>Keys listed</RESULT>")
                Catch ex As Exception
                    MsgBox(ex.Message)

                    ' Add information about registry key not found
                    Call scanItem.setInfo(ScanElement.scanStatus.CheckError, "Path missing!")
                    Call regResult.Add("<RESULT>Path missing</RESULT>")
                End Try

            ElseIf node.Item("SEARCH_TYPE").InnerText = "Exists" Then
                ' *** Check exists ***
                ' Add information about unknown search type
                Call scanItem.setInfo(ScanElement.scanStatus.CheckError, "Unknown search type!")
                Call regResult.Add("<RESULT>Unknown search type</RESULT>")
            End If

        Catch ex As Exception
            ' Rethrow exception
            Throw New Exception(ex.Message)
        End Try

        ' This line is reached only when no exception escaped, so every REGCHECK element written
        ' to the report is closed.
        regResult.Add("</REGCHECK>")
        Me.Update()
    End Sub

    Private Sub scanReg(ByVal sKey As RegistryKey)
        ' Scan for values in the key
        Dim vName As String
        Dim vValue As Object
        ' The recursion nests one KEY element per subkey, so the report mirrors the registry tree.
        ' Each subkey is closed as soon as its own subtree is done.
        regResult.Add("<KEY><FOUND_KEY>" & SecurityElement.Escape(sKey.Name) & "</FOUND_KEY>")
        For Each vName In sKey.GetValueNames
            ' Add value with name and value. Multi-string and binary values are arrays, which
            ' have no conversion to String: their items are joined first.
            vValue = sKey.GetValue(vName, "< unknown value >")
            If TypeOf vValue Is String() Then vValue = String.Join(", ", CType(vValue, String()))
            If TypeOf vValue Is Byte() Then vValue = BitConverter.ToString(CType(vValue, Byte()))
            Call regResult.Add("<FOUND_VALUE>" & SecurityElement.Escape(vName & " = " & CType(vValue, String)) & "</FOUND_VALUE>")
        Next

        ' Scan for sub-keys
        Dim newSKey As RegistryKey
        Dim vSKey As String
        For Each vSKey In sKey.GetSubKeyNames
            ' Recursive open and scan subkey
            newSKey = sKey.OpenSubKey(vSKey, False)
            Call scanReg(newSKey)
            newSKey.Close()
            newSKey = Nothing
        Next

        Call regResult.Add("</KEY>")
    End Sub

    ' Check for resources
    Private Sub checkGac(ByVal node As XmlNode)
        ' Create new ScanElement and show
        Dim scanItem As New ScanElement("Resource check: " & node.Item("NAME").InnerText, "", dy)
        Call updatePan()
        Me.P_pan.Controls.Add(scanItem)
        Me.Update()

        Dim found As Boolean = False

        gacResult.Add("<GACCHECK>")
        gacResult.Add("<NAME>" & SecurityElement.Escape(node.Item("NAME").InnerText) & "</NAME>")
        gacResult.Add("<ASSEMBLYNAME>" & SecurityElement.Escape(node.Item("ASSEMBLYNAME").InnerText) & "</ASSEMBLYNAME>")
        gacResult.Add("<REQUIREDVERSION>" & SecurityElement.Escape(node.Item("REQUIREDVERSION").InnerText) & "</REQUIREDVERSION>")

        Try
            ' Get assembly path, using raw string, this must be done due to the organization of
            ' the GAC (global assembly cache), no other way ..

            ' <root>\windows\assembly\ + <PATH> + \ + <ASSEMBLY_NAME> + \ + <VERSION> + __ + <PKEY> + \ + <ASSEMBLY_NAME>.dll
            Dim assemblyPath As New DirectoryInfo(root & "windows\assembly\" & node.Item("PATH").InnerText & "\" & node.Item("ASSEMBLYNAME").InnerText)
            If assemblyPath.Exists Then
                ' Assembly GAC directory exists
                Dim versionDirs() As DirectoryInfo

                ' List available assembly folders
                versionDirs = assemblyPath.GetDirectories
                Dim i As Integer
                For i = 0 To versionDirs.Length - 1
                    gacResult.Add("<FOUND>" & SecurityElement.Escape(versionDirs(i).FullName) & "</FOUND>")

                    ' <VERSION> + __ + <PKEY>
                    Dim version As String = versionDirs(i).Name

                    ' <VERSION>
                    version = version.Substring(0, version.IndexOf("__"))
                    ' found only ever turns True inside the loop. One matching folder is enough,
                    ' whatever the others hold.
                    If version = node.Item("REQUIREDVERSION").InnerText Then
                        ' Correct vesion found
                        found = True
                    End If
                Next
            Else
                found = False
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        If found Then
            ' Correct version found
            Call scanItem.setInfo(ScanElement.scanStatus.CheckOk, node.Item("ASSEMBLYNAME").InnerText & " v" & node.Item("REQUIREDVERSION").InnerText & " found!")
            gacResult.Add("<RESULT>Resource found</RESULT>")
        Else
            ' Incorrect version information
            Call scanItem.setInfo(ScanElement.scanStatus.CheckError, node.Item("ASSEMBLYNAME").InnerText & " v" & node.Item("REQUIREDVERSION").InnerText & " missing!")
            gacResult.Add("<RESULT>Resource missing</RESULT>")
        End If

        gacResult.Add("</GACCHECK>")
        Me.Update()
    End Sub

    ' Check for files
    Private Sub checkFile(ByVal node As XmlNode)
        ' Create new ScanElement and show
        Dim scanItem As New ScanElement("File check: " & node.Item("NAME").InnerText, "", dy)
        Call updatePan()
        Me.P_pan.Controls.Add(scanItem)
        Me.Update()

        Dim searchPath As String

        fileResult.Add("<FILECHECK>")
        fileResult.Add("<NAME>" & SecurityElement.Escape(node.Item("NAME").InnerText) & "</NAME>")
        fileResult.Add("<PATH>" & SecurityElement.Escape(node.Item("PATH").InnerText) & "</PATH>")
        fileResult.Add("<SEARCH_TYPE>" & SecurityElement.Escape(node.Item("SEARCH_TYPE").InnerText) & "</SEARCH_TYPE>")

        Try
            ' Get the path
            searchPath = node.Item("PATH").InnerText
            ' Placeholders are replaced literally and no separator is added. With root "C:\",
            ' "%Windows%System32\x.dll" becomes "C:\windows\System32\x.dll". The program files
            ' folder has no trailing separator, so PATH must supply its own after %ProgramFiles%.
            searchPath = searchPath.Replace("%ProgramFiles%", My.Computer.FileSystem.SpecialDirectories.ProgramFiles)
            searchPath = searchPath.Replace("%Windows%", root & "windows\")

            ' Check for search type
            If (node.Item("SEARCH_TYPE").InnerText = "List files") Then
                ' *** List files ***
                Dim dirPath As New DirectoryInfo(searchPath)
                If dirPath.Exists Then
                    ' Call the function to list directories and files
                    Call scanDir(dirPath)

                    ' Add information about files listed
                    Call scanItem.setInfo(ScanElement.scanStatus.Info, "Files listed!")
                    Call fileResult.Add("<RESULT>Files listed</RESULT>")
                Else
                    ' Add information about path not found
                    Call scanItem.setInfo(ScanElement.scanStatus.CheckError, "Path missing!")
                    Call fileResult.Add("<RESULT>Path missing</RESULT>")
                End If
            ElseIf node.Item("SEARCH_TYPE").InnerText = "Exists" Then
                ' *** Check exists ***
                ' FileInfo.Exists is False for a directory, so a directory is looked for as well.
                Dim filePath As New FileInfo(searchPath)
                If filePath.Exists OrElse Directory.Exists(searchPath) Then
                    ' Add information about file ok
                    Call scanItem.setInfo(ScanElement.scanStatus.CheckOk, "File/directory found!")
                    Call fileResult.Add("<RESULT>File/directory found</RESULT>")
                Else
                    ' Add information about file not found
                    Call scanItem.setInfo(ScanElement.scanStatus.CheckError, "File/directory missing!")
                    Call fileResult.Add("<RESULT>File/directory missing</RESULT>")
                End If
            End If

        Catch ex As Exception
            ' Rethrow exception
            Throw New Exception(ex.Message)
        End Try

        fileResult.Add("</FILECHECK>")
        Me.Update()
    End Sub

    ''' <summary>
    ''' Walks the whole tree and nests one DIRECTORY element per folder.
    ''' </summary>
    Private Sub scanDir(ByVal sDir As DirectoryInfo)
        fileResult.Add("<DIRECTORY><FOUND_DIR>" & SecurityElement.Escape(sDir.FullName) & "</FOUND_DIR>")

        Dim files() As FileInfo
        Dim dirs() As DirectoryInfo
        Dim file As FileInfo
        Dim dir As DirectoryInfo

        ' List available files
        files = sDir.GetFiles
        For Each file In files
            fileResult.Add("<FOUND_FILE>" & SecurityElement.Escape(file.FullName) & "</FOUND_FILE>")
        Next

        ' Scan in subdirectories
        dirs = sDir.GetDirectories
        For Each dir In dirs
            Call scanDir(dir)
        Next

        fileResult.Add("</DIRECTORY>")
    End Sub

    Private Sub B_start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_start.Click
        ' Change form
        Call changeForm()

        ' Start progress information
        Me.L_status.Text = "Diagnostic progress for " & progName & " ..."

        ' Initialize result structures
        sysResult = New ArrayList
        regResult = New ArrayList
        gacResult = New ArrayList
        fileResult = New ArrayList

        ' Get root directory
        root = appPath.Substring(0, 3)

        ' Call scan functions
        ' 1. Scan system, operating system name and service pack
        Call scanSystem()

        ' 2. Scan system as described in XML file
        Call scanFromXML()
    End Sub

    Private Sub makeXML()
        Try
            Dim resultWriter As StreamWriter

            ' Get file path for result
            xmlResult = dataPath & "Diagnostic\DiagResult" & progName & "_" & Now.Date.Year & "-" & Now.Date.Month & "-" & Now.Date.Day & ".xml"

            ' Create directory if not existing
            Dim resultDir As New DirectoryInfo(dataPath & "Diagnostic")
            If Not resultDir.Exists Then
                ' Create also makes any missing parent folders.
                resultDir.Create()
            End If
            resultDir = Nothing

            ' Create resultWriter for output XML-file
            resultWriter = New StreamWriter(xmlResult, False, System.Text.Encoding.GetEncoding("ISO-8859-1"))

            ' Write header information
            resultWriter.WriteLine("<?xml version=""1.0"" encoding=""ISO-8859-1"" ?> ")
            resultWriter.WriteLine("<!--  Diagnostic result for Contoso Software software   -->")

            ' Open main node
            resultWriter.WriteLine("<DIAGNOSTIC_RESULT>")

            ' Write general information
            resultWriter.WriteLine("<INFORMATION>")
            resultWriter.WriteLine("<APPLICATION>" & progName & "</APPLICATION>")
            resultWriter.WriteLine("<DESCRIPTION>Diagnostic result for " & progName & "</DESCRIPTION>")
            ' The date is written in the current culture's short format.
            resultWriter.WriteLine("<DATE>" + CStr(Now.Date) + "</DATE>")
            resultWriter.WriteLine("</INFORMATION>")

            ' Write system result
            resultWriter.WriteLine("<SYSTEM_RESULT>")
            Dim s As String
            For Each s In sysResult
                resultWriter.WriteLine(s)
            Next
            resultWriter.WriteLine("</SYSTEM_RESULT>")

            ' Write registry result
            resultWriter.WriteLine("<REGCHECK_RESULT>")
            For Each s In regResult
                resultWriter.WriteLine(s)
            Next
            resultWriter.WriteLine("</REGCHECK_RESULT>")

            ' Write resource result
            resultWriter.WriteLine("<GACCHECK_RESULT>")
            For Each s In gacResult
                resultWriter.WriteLine(s)
            Next
            resultWriter.WriteLine("</GACCHECK_RESULT>")

            ' Write file result
            resultWriter.WriteLine("<FILECHECK_RESULT>")
            For Each s In fileResult
                resultWriter.WriteLine(s)
            Next
            resultWriter.WriteLine("</FILECHECK_RESULT>")

            ' Close main node
            resultWriter.WriteLine("</DIAGNOSTIC_RESULT>")

            ' Flush and close XML-file
            resultWriter.Flush()
            resultWriter.Close()
            resultWriter.Dispose()

        Catch ex As Exception
            ' An empty xmlResult is the failure signal that scanFromXML checks after this call.
            xmlResult = ""
            MsgBox("Error printing result" & vbCrLf & "- " & ex.Message)
        End Try
    End Sub

    Private Sub B_send_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_send.Click
        Try
            ' Open result folder
            Process.Start(dataPath & "Diagnostic\")
        Catch ex As Exception
            MsgBox("Error sending results" & vbCrLf & "- " & ex.Message)
        End Try
    End Sub

    Private Sub B_view_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_view.Click
        Try
            ' Show XML result
            Process.Start(xmlResult)
        Catch ex As Exception
            MsgBox("Error showing results" & vbCrLf & "- " & ex.Message)
        End Try
    End Sub

    Private Sub updatePan()
        ' Each row takes 35 pixels. The panel grows until dy passes maxy (315, which is nine
        ' rows), then stays 315 high and AutoScroll shows the rest.
        dy += 35
        If dy > maxy Then
            Me.P_pan.SetBounds(8, 100, 326, maxy)
        Else
            Me.P_pan.SetBounds(8, 100, 326, dy)
        End If
    End Sub

    ''' <summary>
    ''' The start label is reused for the error text, and the progress bar is reset to an empty
    ''' block style.
    ''' </summary>
    Private Sub setError(ByVal text As String)
        Me.P_pan.Visible = False
        Me.L_status.Text = "Diagnostic interrupted!"
        Me.L_active.Text = ""
        Me.L_start.Text = text
        Me.L_start.BackColor = Color.Transparent
        Me.L_start.Visible = True
        Me.L_progress.Style = ProgressBarStyle.Blocks
        Me.L_progress.Value = 0
    End Sub

    Private Sub setActive(ByVal text As String)
        Me.L_active.Text = text
    End Sub

    Private Sub initForm()
        Me.B_start.ForeColor = Color.FromArgb(0, 103, 178)
    End Sub

    ''' <summary>
    ''' Once the start button is hidden, it is never shown again, so the control runs the diagnostic
    ''' once per load.
    ''' </summary>
    Private Sub changeForm()
        ' Diagnostic is running
        Me.L_start.Visible = False
        Me.B_start.Visible = False
        Me.L_status.Visible = True
        Me.L_active.Visible = True
        Me.L_progress.Visible = True
        Me.L_progress.Style = ProgressBarStyle.Marquee
        Me.P_pan.Visible = True
    End Sub

End Class
