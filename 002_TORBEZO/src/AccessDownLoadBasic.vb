Imports System.IO
Imports System.Data.SqlServerCe
Imports System.Reflection
''' <summary>
''' Reads rows from PBasicDataD.sdf using one connection and one adapter that live as long as the
''' instance.
''' </summary>
Public Class AccessDownLoadBasic
    Private objConnection As New SqlCeConnection
    Private objDataAdapter As New SqlCeDataAdapter

    Private Function PGetConnectString() As String
        ' The database file is looked for in the folder of the running assembly, found by turning
        ' its CodeBase URI into a local path.
        Return "Data Source=" + Path.GetDirectoryName(New Uri(Assembly.GetExecutingAssembly().GetName(False).CodeBase).LocalPath) + "\PBasicDataD.sdf;Persist Security Info=False;password=YOUR_DB_PASSWORD;"
    End Function

    ''' <summary>
    ''' The query text is "Select " &amp; sFields &amp; " From " &amp; sVTName &amp;
    ''' sVSelectCondition, so a condition must begin with a space, e.g. " Where JID = 3"; the filled
    ''' table is named sVTName, and any failure returns Nothing after the connection is closed.
    ''' </summary>
    Public Function PSelectData(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String) As DataSet
        Dim objDataSet As New DataSet
        Try
            objConnection.ConnectionString = PGetConnectString()
            objConnection.Open()

            objDataAdapter.SelectCommand = New SqlCeCommand

            objDataAdapter.SelectCommand.Connection = objConnection
            objDataAdapter.SelectCommand.CommandText = "Select " & sFields & " From " & sVTName & sVSelectCondition
            objDataAdapter.SelectCommand.CommandType = CommandType.Text
            objDataAdapter.Fill(objDataSet, sVTName)
        Catch ex As Exception
            objDataSet = Nothing
        Finally
            objConnection.Close()
        End Try
        Return objDataSet
    End Function


End Class
