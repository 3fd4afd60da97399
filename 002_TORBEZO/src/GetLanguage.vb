' Looks up display text by numeric ID in a language table and applies it to Windows Forms
' controls. The table is read on the first PGetLanguageString call. PConvertControlText walks a
' control tree and uses that lookup for each control whose Tag is numeric.
Imports System.IO

''' <summary>
''' The language table is loaded once from the embedded resource "TORBEZO.Language.xml" and
''' cached for the whole process.
''' </summary>
Public Class GetLanguage
    Private Shared oLanguageDS As DataSet
    Private Shared Sub PReadLanguageFile()
        oLanguageDS = PReadSourcFile("Language.xml")
    End Sub
    Private Shared Function PReadSourcFile(ByVal sFileName As String) As DataSet

        Dim oAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly

        Dim oStream As Stream = oAssembly.GetManifestResourceStream("TORBEZO." & sFileName)

        Dim oDs As New DataSet()
        Try
            ' ReadSchema applies the schema embedded in the XML, so the columns keep their
            ' declared types.
            oDs.ReadXml(oStream, XmlReadMode.ReadSchema)
        Finally
            oStream.Close()
        End Try


        Return oDs
    End Function
    Public Shared Function PGetLanguageString(ByVal iLangID As Integer) As String
        If oLanguageDS Is Nothing Then
            PReadLanguageFile()
        End If
        ' For example, ID 12 builds the filter "JID=12". The text is taken from the column named
        ' by SystemPara.sLang, and no match yields an empty string.
        Dim aoRows() As DataRow = oLanguageDS.Tables(0).Select("JID=" & iLangID)
        If aoRows.Length > 0 Then
            Return aoRows(0)(SystemPara.sLang)
        Else
            Return String.Empty
        End If
    End Function
    Public Shared Sub PConvertControlText(ByVal oParentCtrl As Control)
        If oParentCtrl.Tag IsNot Nothing AndAlso IsNumeric(oParentCtrl.Tag) Then
            oParentCtrl.Text = PGetLanguageString(Convert.ToInt32(oParentCtrl.Tag))
        End If

        'オブジェクトのｺﾚｸｼｮﾝ作成
        Dim oChildCtrl As Control
        ' Recursion covers every nested level of child controls.
        For Each oChildCtrl In oParentCtrl.Controls
            PConvertControlText(oChildCtrl)
        Next
    End Sub

End Class
