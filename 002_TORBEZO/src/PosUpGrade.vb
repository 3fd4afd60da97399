' Brings the bill-side POS database up to the table layout of the basic-data database. For each of
' six order and stock tables, it reads the column set from both sides through the
' AccessOperateBasic and AccessOperateBill singletons. A table missing on the bill side is created
' from the basic-side schema. Otherwise each column present only on the basic side is added with
' ALTER TABLE. PCreateTable and PAddCol produce that DDL, mapping .NET column types to SQL Server
' Compact types.
Imports System.Data.SqlServerCe
Imports System.IO
Public Class PosUpGrade
    Private objConnection As SqlCeConnection = New SqlCeConnection
    Private objDataAdapter As SqlCeDataAdapter = New SqlCeDataAdapter
    Private objTrans As SqlCeTransaction
    Private oDSBasic, oDSBill As DataSet
    ''' <summary>
    ''' Folder of the running assembly. The database files and the error log are looked up under
    ''' this prefix.
    ''' </summary>
    Private sDBPath As String = Path.GetDirectoryName(New Uri(Reflection.Assembly.GetExecutingAssembly().GetName(False).CodeBase).LocalPath) & "\\"

    Public Function PUpdatePOSDB() As Boolean
        Dim bResult As Boolean = False
        ' Both .sdf files must sit beside the assembly, otherwise nothing is touched and False is
        ' returned.
        If File.Exists(sDBPath & "PBasicData.sdf") = False OrElse File.Exists(sDBPath & "POSDB.sdf") = False Then Return bResult
        Try


            Dim sTableNames() As String = {"TOrderBill", "TOrderGrid", "TOrderGridAux", "TStockIOBill", "TStockIOGrid", "TStockIOGridAux" _
            }
            Dim oPosBill As AccessOperateBill = AccessOperateBill.Instance
            Dim oAccess As AccessOperateBasic = AccessOperateBasic.Instance
            For I As Integer = 0 To sTableNames.Length - 1
                ' Only the column layout of these results is used, so the filter merely keeps the
                ' query from carrying rows.
                oDSBasic = oAccess.PSelectData(sTableNames(I), " * ", " where JID=-66")
                oDSBill = oPosBill.PSelectData(sTableNames(I), " * ", " where JID=-66")
                ' A Nothing result from the bill side is taken to mean the table does not exist
                ' there yet.
                If oDSBill Is Nothing Then
                    ' The first failed DDL command leaves the function with False, and tables
                    ' already changed stay changed.
                    If Not oPosBill.PRunCmdbyPosDB2(PCreateTable(oDSBasic)) Then Exit Function
                Else
                    For Each oColumn As DataColumn In oDSBasic.Tables(0).Columns
                        If Not oDSBill.Tables(0).Columns.Contains(oColumn.ColumnName) Then
                            If Not oPosBill.PRunCmdbyPosDB2(PAddCol(oColumn)) Then Exit Function
                        End If
                    Next
                End If
            Next
            bResult = True
        Catch ex As Exception
            ' Errors are passed to the caller rather than turned into a False result.
            Throw ex
        End Try

        Return bResult
    End Function
    Private Function PCreateTable(ByVal oDSSchema As DataSet) As String
        Dim sResult As String = ""

        For Each oColumn As DataColumn In oDSSchema.Tables(0).Columns
            If oColumn.ColumnName = "JID" Then
                ' JID always becomes the identity primary key, whatever its DataType.
                sResult &= ",JID INT IDENTITY(1,1) NOT NULL PRIMARY KEY "
            Else

                ' Columns of any other type are left out of the table, so the generated DDL simply
                ' omits them.
                Select Case oColumn.DataType.FullName
                    Case "System.Int32"
                        sResult &= ", " & oColumn.ColumnName & " INT NULL DEFAULT(0)"
                    Case "System.String"
                        sResult &= ", " & oColumn.ColumnName & " NVARCHAR(200) NULL DEFAULT('')"
                    Case "System.Boolean"
                        sResult &= ", " & oColumn.ColumnName & " BIT NULL DEFAULT(0)"
                    Case "System.Decimal"
                        sResult &= ", " & oColumn.ColumnName & " DECIMAL(18, 6) NULL DEFAULT(0)"
                    Case "System.DateTime"
                        sResult &= ", " & oColumn.ColumnName & " DATETIME NULL"
                End Select
            End If

        Next
        ' Drops the leading comma of the first definition. For columns JID and Name (String) this
        ' yields "CREATE TABLE T(JID INT IDENTITY(1,1) NOT NULL PRIMARY KEY , Name NVARCHAR(200)
        ' NULL DEFAULT(''))".
        sResult = sResult.Remove(0, 1)
        sResult = "CREATE TABLE " & oDSSchema.Tables(0).TableName & "(" & sResult & ")"
        Return sResult
    End Function
    Public Function PAddCol(ByVal oCol As DataColumn) As String
        Dim sResult As String = ""

        ' Uses the same type mapping as PCreateTable. An unlisted type returns an empty string.
        Select Case oCol.DataType.FullName
            Case "System.Int32"
                sResult = " Alter Table " & oCol.Table.TableName & " add " & oCol.ColumnName & " INT NULL DEFAULT(0)"
            Case "System.String"
                sResult = " Alter Table " & oCol.Table.TableName & " add " & oCol.ColumnName & " NVARCHAR(200) NULL DEFAULT('')"
            Case "System.Boolean"
                sResult = " Alter Table " & oCol.Table.TableName & " add " & oCol.ColumnName & " BIT NULL DEFAULT(0)"
            Case "System.Decimal"
                sResult = " Alter Table " & oCol.Table.TableName & " add " & oCol.ColumnName & " DECIMAL(18, 6) NULL DEFAULT(0)"
            Case "System.DateTime"
                sResult = " Alter Table " & oCol.Table.TableName & " add " & oCol.ColumnName & " DATETIME NULL"
        End Select
        Return sResult
    End Function


    Private Sub PWriteError(ByVal sError As String)
        If sError = "" Then Exit Sub
        Dim writer As StreamWriter = Nothing
        Try
            ' Opens with append set to False, so each call replaces the previous log contents.
            writer = New StreamWriter(sDBPath & "Error.txt", False)
            writer.WriteLine(Now.ToString & ":  " & sError)

        Catch ex As Exception
        Finally
            If writer IsNot Nothing Then writer.Close()
        End Try

    End Sub

End Class
