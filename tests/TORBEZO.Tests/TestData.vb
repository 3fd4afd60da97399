''' <summary>
''' Builds the program's local databases beside it, as the download and the build would leave them,
''' and answers the dialogs the program shows while a test drives it.
''' </summary>
Public Module TestData
    ''' <summary>
    ''' PBasicData.sdf from the base-data schema, the bill tables and the sample rows; POSDB.sdf
    ''' from the bill tables alone.
    ''' </summary>
    Public Sub PMakeLocalData()
        Dim sDir As String = ClientData.PGetPath()
        PMakeDB(Path.Combine(sDir, "PBasicData.sdf"), "PBasicData.sql", "POSDB.sql", "SampleData.sql")
        PMakeDB(Path.Combine(sDir, "POSDB.sdf"), "POSDB.sql")
    End Sub

    Public Sub PMakeDB(ByVal sFile As String, ByVal ParamArray sScripts() As String)
        If File.Exists(sFile) Then File.Delete(sFile)
        Dim sArgs As String = """" & sFile & """"
        For Each sScript As String In sScripts
            sArgs &= " "".read " & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", sScript) & """"
        Next
        Using oProcess As Process = Process.Start(New ProcessStartInfo("sqlite3", sArgs) With {.UseShellExecute = False})
            oProcess.WaitForExit()
            If oProcess.ExitCode <> 0 Then Throw New InvalidOperationException("sqlite3 " & sArgs)
        End Using
    End Sub

    ''' <summary>
    ''' Runs act while a timer answers what it shows: every message box is closed with answer and
    ''' its text kept, in order; every other new visible form is handed once to onForm, which may
    ''' fill and close it.
    ''' </summary>
    Public Function PAnswer(ByVal act As Action, Optional ByVal answer As DialogResult = DialogResult.OK, Optional ByVal onForm As Action(Of Form) = Nothing) As List(Of String)
        Dim lTexts As New List(Of String), lSeen As New List(Of Form)
        Dim oTimer As New Timer With {.Interval = 50}
        AddHandler oTimer.Tick,
            Sub()
                For Each oForm As Form In New ArrayList(Application.OpenForms)
                    If lSeen.Contains(oForm) OrElse Not oForm.Visible Then Continue For
                    lSeen.Add(oForm)
                    If oForm.GetType.Name = "MessageBoxForm" Then
                        lTexts.Add(CStr(oForm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oForm)))
                        oForm.DialogResult = answer
                    ElseIf onForm IsNot Nothing Then
                        onForm(oForm)
                    End If
                Next
            End Sub
        oTimer.Start()
        Try
            act()
        Finally
            oTimer.Stop()
        End Try
        Return lTexts
    End Function

    ''' <summary>Folder of the server stand-in's database and print jobs (print jobs in Print).</summary>
    Public ReadOnly sServerPort As String = If(Environment.GetEnvironmentVariable("TEST_SERVER_PORT"), "18089")
    Public ReadOnly sServerDir As String = Path.Combine(Path.GetTempPath(), "TORBEZOTestServer" & sServerPort)
    Private oServer As Process

    ''' <summary>
    ''' Starts the server stand-in once for the test run, on sServerPort and on port 80 (the
    ''' registry's and the trial server's host names point at 127.0.0.1; TEST_SERVER_PORT80=0 leaves
    ''' it out), with its sample data.
    ''' </summary>
    Public Sub PStartServer()
        If oServer IsNot Nothing AndAlso Not oServer.HasExited Then Exit Sub
        Process.Start("pkill", "-f ""data=" & sServerDir & """").WaitForExit()
        Dim sExe As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "Server", "bin", "Debug", "Server.exe"))
        oServer = Process.Start(New ProcessStartInfo("mono", """" & sExe & """ data=" & sServerDir & " " & sServerPort & If(Environment.GetEnvironmentVariable("TEST_SERVER_PORT80") = "0", "", " 80")) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        oServer.StandardOutput.ReadLine()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not oServer.HasExited Then oServer.Kill()
    End Sub

    ''' <summary>The text of a message in the chosen language.</summary>
    Public Function PMsg(ByVal iMsgID As Integer) As String
        Return GetLanguage.PGetLanguageString(iMsgID)
    End Function

    ''' <summary>The control of that name on the form.</summary>
    Public Function PCtl(Of T As Control)(ByVal oForm As Form, ByVal sName As String) As T
        Return CType(oForm.Controls.Find(sName, True)(0), T)
    End Function

    ''' <summary>Clicks the control of that name as the user would.</summary>
    Public Sub PClick(ByVal oForm As Form, ByVal sName As String)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(PCtl(Of Control)(oForm, sName), New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Calls a private method of the program's object.</summary>
    Public Function PCall(ByVal oObject As Object, ByVal sName As String, ByVal ParamArray aArgs() As Object) As Object
        Return oObject.GetType.GetMethod(sName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oObject, aArgs)
    End Function
End Module
