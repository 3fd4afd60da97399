''' <summary>
''' Exercises the program's start-up paths through its shared static state: language lookup,
''' cancelling at login, the station-parameter file and the password encoding. The tests set
''' SystemPara fields and then call into the program, which reads and writes those same fields. Runs
''' that show forms go through PAnswer, whose timer hands each new visible form to a callback that
''' clicks or closes it so the modal calls return.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub LanguageTableAnswersAnIdInBothLanguages()
        ' Switching sLang between the two lookups shows that the text is chosen by the language in
        ' force at call time.
        SystemPara.sLang = "EN"
        Dim sEN As String = GetLanguage.PGetLanguageString(55023)
        SystemPara.sLang = "CN"
        Dim sCN As String = GetLanguage.PGetLanguageString(55023)
        Assert.NotEqual("", sEN)
        Assert.NotEqual("", sCN)
        Assert.NotEqual(sEN, sCN)
        ' An id missing from the table answers an empty string rather than throwing.
        Assert.Equal("", GetLanguage.PGetLanguageString(-1))
    End Sub

    <Fact>
    Public Sub CancelAtTheLoginModeEndsTheProgram()
        Dim lForms As New List(Of String)
        ' Cleared first so a value left by another test does not carry into this start.
        LoginMode.bOK = False
        ' The callback records every new form in order and cancels LoginMode; expecting only
        ' MDIForm and LoginMode proves that nothing else opened after the cancel.
        PAnswer(AddressOf MDIForm.Main, , Sub(f)
                                              lForms.Add(f.Name)
                                              If TypeOf f Is LoginMode Then PCtl(Of Button)(f, "btnCancel").PerformClick()
                                          End Sub)
        Application.DoEvents() ' takes the quit that Mono keeps from Exit for the next modal loop
        Assert.Equal({"MDIForm", "LoginMode"}, lForms)
    End Sub

    <Fact>
    Public Sub StationParaKeepsEveryField()
        ' Each field gets a distinct non-default value, so a field that is dropped or swapped on
        ' the round trip would fail an assert.
        SystemPara.sUserCode = "1000012345" : SystemPara.sIP = "127.0.0.1" : SystemPara.sHttpPort = "8090"
        SystemPara.sLocalIP = "127.0.0.2" : SystemPara.sLocalPort = "8091"
        SystemPara.iDay = 7 : SystemPara.iPrint = 3 : SystemPara.iPrintStyle = 1
        Assert.True(ClientData.PWriteAStationPara())
        ' Blanking every field before the read proves the values come from the file, not from
        ' memory.
        SystemPara.sUserCode = "" : SystemPara.sIP = "" : SystemPara.sHttpPort = "" : SystemPara.sLocalIP = ""
        SystemPara.sLocalPort = "" : SystemPara.iDay = 0 : SystemPara.iPrint = 0 : SystemPara.iPrintStyle = 0
        Assert.True(ClientData.PReadAStationPara())
        Assert.Equal("1000012345", SystemPara.sUserCode)
        Assert.Equal("127.0.0.1", SystemPara.sIP)
        Assert.Equal("8090", SystemPara.sHttpPort)
        Assert.Equal("127.0.0.2", SystemPara.sLocalIP)
        Assert.Equal("8091", SystemPara.sLocalPort)
        Assert.Equal(7, SystemPara.iDay)
        Assert.Equal(3, SystemPara.iPrint)
        Assert.Equal(1, SystemPara.iPrintStyle)
        ' An address without a port gets the default port 8089.
        File.WriteAllText(Path.Combine(ClientData.PGetPath(), "AStationPara.txt"), "1" & vbCrLf & "localhost" & vbCrLf)
        ' The file holds only "1" and "localhost"; the missing port becomes 8089, and iDay, with
        ' no line for it, reads as -1.
        Assert.True(ClientData.PReadAStationPara())
        Assert.Equal("localhost", SystemPara.sIP)
        Assert.Equal("8089", SystemPara.sHttpPort)
        Assert.Equal(-1, SystemPara.iDay)
        ' Without PosPara.txt the start asks for the machine again.
        File.Delete(Path.Combine(ClientData.PGetPath(), "PosPara.txt"))
        Dim lForms As New List(Of String)
        ' Each form shown is recorded and closed so the modal call returns; SetMachine must be the
        ' only one.
        PAnswer(Sub() Call New LoginSoftWare().PReadConData(), , Sub(f)
                                                                     lForms.Add(f.Name)
                                                                     f.Close()
                                                                 End Sub)
        Assert.Equal({"SetMachine"}, lForms)
    End Sub

    ''' <summary>
    ''' Traced: '1' (49) becomes 118 'v', '2' becomes 'u', '3' becomes 't', the space (32) stays,
    ''' and 'a' (97) becomes 70 'F', giving "vut F".
    ''' </summary>
    <Fact>
    Public Sub PasswordRuleKeepsLowCodesAndMirrorsTheRest()
        ' Codes under 40 stay; the others become 167 minus the code.
        Assert.Equal("vut F", New LoginSoftWare().PSetPassNumber("123 a"))
    End Sub
End Class
