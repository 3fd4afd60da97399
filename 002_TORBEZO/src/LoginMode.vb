Imports System.Windows.Forms
''' <summary>
''' Lets the user choose online or offline operation and an interface language before login.
''' Confirming writes the mode into SystemPara and sets the shared bOK flag, while cancelling only
''' closes the form. Changing the language entry updates SystemPara.sLang and re-translates the
''' form's controls, and Load selects the first entry, which fires that handler.
''' </summary>
Public Class LoginMode

    ''' <summary>
    ''' Shared and never reset in this class, so once a confirm sets it True it stays True across
    ''' later openings.
    ''' </summary>
    Public Shared bOK As Boolean

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        '在 InitializeComponent() 调用之后添加任何初始化。
    End Sub
    Private Sub btnSure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSure.Click
        If rdbOnline.Checked Then
            SystemPara.bOnline = True
        Else
            SystemPara.bOnline = False
        End If

        bOK = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub


    Private Sub cmbLang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLang.SelectedIndexChanged
        Select Case cmbLang.SelectedIndex
            Case 0
                SystemPara.sLang = "CN"
            Case 1
                SystemPara.sLang = "EN"
            Case Else
                SystemPara.sLang = "CN"
        End Select


        GetLanguage.PConvertControlText(Me)

    End Sub

    Private Sub LoginMode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbLang.SelectedIndex = 0
    End Sub
End Class
