' Stand-in for SQL Server Compact's T-SQL dialect: turns the statements the program sends into SQLite SQL.
' Used by the System.Data.SqlServerCe stand-in (SqlCe.vb) and by the server stand-in.
Imports System.Text

Namespace System.Data.SqlServerCe

    Public Module SqlCeTranslator

        Private ReadOnly aListEnd() As String = {"FROM", "INTO", "WHERE", "GROUP", "HAVING", "ORDER", "UNION", "EXCEPT", "INTERSECT"}
        Private ReadOnly aTextTypes() As String = {"NVARCHAR", "NCHAR", "NTEXT", "VARCHAR", "CHAR", "TEXT"}

        'T-SQL of SQL CE in, SQLite SQL out: TOP n, alias=expr, isnull, getdate, datepart/year/month/day,
        'len, @@IDENTITY, DELETE without FROM, N'..', '+' on strings, '/' in reals (whole DECIMALs are stored as
        'integers), dates written in the current culture, IDENTITY, ALTER TABLE ADD, text columns NOCASE
        Public Function PTranslate(ByVal sSql As String) As String
            If sSql Is Nothing Then Return Nothing
            Dim aTok As List(Of String) = PTokens(sSql)
            Dim iCount As Integer = aTok.Count
            Dim aSuf(iCount - 1) As String, aDepth(iCount - 1) As Integer
            Dim i, j, k, iDepth As Integer, sWord As String
            For i = 0 To iCount - 1
                If aTok(i) = ")" Then iDepth -= 1
                aDepth(i) = iDepth
                If aTok(i) = "(" Then iDepth += 1
            Next
            i = PNext(aTok, -1)
            Dim bDDL As Boolean = i < iCount AndAlso (UCase(aTok(i)) = "CREATE" OrElse UCase(aTok(i)) = "ALTER") _
                AndAlso PNext(aTok, i) < iCount AndAlso UCase(aTok(PNext(aTok, i))) = "TABLE"

            For i = 0 To iCount - 1
                sWord = UCase(aTok(i))
                j = PNext(aTok, i)
                Select Case sWord
                    Case "SELECT"
                        PSelect(aTok, aSuf, aDepth, i)
                    Case "DELETE"
                        If j < iCount AndAlso PIsName(aTok(j)) AndAlso UCase(aTok(j)) <> "FROM" Then aSuf(i) &= " FROM"
                    Case "@@IDENTITY"
                        aTok(i) = "last_insert_rowid()"
                    Case "ISNULL", "LEN"
                        ' LEN becomes length, which counts trailing spaces, whereas SQL Server
                        ' Compact's LEN leaves them out: 'ab ' gives 3 here and 2 there.
                        If j < iCount AndAlso aTok(j) = "(" Then aTok(i) = If(sWord = "LEN", "length", "ifnull")
                    Case "GETDATE"
                        k = PNext(aTok, j)
                        If k < iCount AndAlso aTok(j) = "(" AndAlso aTok(k) = ")" Then
                            aTok(i) = "(datetime('now','localtime'))" : aTok(j) = "" : aTok(k) = ""
                        End If
                    Case "YEAR", "MONTH", "DAY"
                        If j < iCount AndAlso aTok(j) = "(" Then
                            aTok(i) = "cast(strftime('" & PDateFormat(sWord) & "',"
                            aTok(j) = ""
                            aSuf(PClose(aTok, aDepth, j)) &= " as integer)"
                        End If
                    Case "DATEPART"
                        k = PNext(aTok, j)
                        If k < iCount AndAlso aTok(j) = "(" Then
                            aTok(i) = "cast(strftime('" & PDateFormat(UCase(aTok(k))) & "'"
                            aSuf(PClose(aTok, aDepth, j)) &= " as integer)"
                            aTok(j) = "" : aTok(k) = ""
                        End If
                    Case "+"
                        k = PPrev(aTok, i)
                        ' Only a string literal next to '+' turns it into '||'; two text columns
                        ' added stay '+', which SQLite treats as numeric addition, whereas SQL
                        ' Server Compact concatenates them.
                        If (k >= 0 AndAlso aTok(k).StartsWith("'")) OrElse (j < iCount AndAlso aTok(j).StartsWith("'")) Then aTok(i) = "||"
                    Case "/"
                        ' Every division becomes real division, so 7/2 gives 3.5 here, whereas SQL
                        ' Server Compact, dividing integers, gives 3.
                        aTok(i) = "*1.0/"
                    Case "IDENTITY"
                        If bDDL AndAlso j < iCount AndAlso aTok(j) = "(" Then
                            k = PPrev(aTok, i)
                            If k >= 0 Then aTok(k) = "INTEGER"
                            aTok(i) = "PRIMARY KEY AUTOINCREMENT"
                            For k = j To PClose(aTok, aDepth, j)
                                aTok(k) = ""
                            Next
                            For k = k To iCount - 1
                                If aDepth(k) < aDepth(i) OrElse (aDepth(k) = aDepth(i) AndAlso aTok(k) = ",") Then Exit For
                                If UCase(aTok(k)) = "PRIMARY" Then aTok(i) = "" : aSuf(PNext(aTok, k)) &= " AUTOINCREMENT"
                            Next
                        End If
                    Case "ADD"
                        If bDDL AndAlso j < iCount AndAlso UCase(aTok(j)) <> "COLUMN" AndAlso UCase(aTok(j)) <> "CONSTRAINT" Then aSuf(i) &= " COLUMN"
                    Case Else
                        ' Any string literal that parses as a date in the current culture is
                        ' rewritten as ISO text, even where SQL Server Compact would keep it as
                        ' plain text.
                        If aTok(i).StartsWith("'") Then aTok(i) = PDateText(aTok(i))
                        k = PPrev(aTok, i)
                        If bDDL AndAlso Array.IndexOf(aTextTypes, sWord) >= 0 AndAlso k >= 0 AndAlso PIsName(aTok(k)) Then
                            If j < iCount AndAlso aTok(j) = "(" Then j = PClose(aTok, aDepth, j) Else j = i
                            aSuf(j) &= " COLLATE NOCASE"
                        End If
                End Select
            Next

            Dim oOut As New StringBuilder
            For i = 0 To iCount - 1
                If aTok(i) <> "" AndAlso oOut.Length > 0 AndAlso PIsWordChar(oOut(oOut.Length - 1)) AndAlso PIsWordChar(aTok(i)(0)) Then oOut.Append(" ")
                oOut.Append(aTok(i)).Append(aSuf(i))
            Next
            Return oOut.ToString
        End Function

        'select list: TOP n goes to LIMIT n at the end of the select's scope, alias=expr becomes expr AS alias
        Private Sub PSelect(ByVal aTok As List(Of String), ByVal aSuf() As String, ByVal aDepth() As Integer, ByVal iSelect As Integer)
            Dim iCount As Integer = aTok.Count, iDepth As Integer = aDepth(iSelect)
            Dim i As Integer = PNext(aTok, iSelect), j, k, iLast As Integer
            If i < iCount AndAlso (UCase(aTok(i)) = "DISTINCT" OrElse UCase(aTok(i)) = "ALL") Then i = PNext(aTok, i)
            If i < iCount AndAlso UCase(aTok(i)) = "TOP" Then
                aTok(i) = ""
                i = PNext(aTok, i)
                Dim sLimit As String
                If i < iCount AndAlso aTok(i) = "(" Then
                    j = PClose(aTok, aDepth, i)
                    sLimit = String.Join("", aTok.GetRange(i + 1, j - i - 1).ToArray)
                    For k = i To j
                        aTok(k) = ""
                    Next
                    i = j
                Else
                    sLimit = aTok(i) : aTok(i) = ""
                End If
                iLast = iSelect
                For k = iSelect + 1 To iCount - 1
                    If aDepth(k) < iDepth Then Exit For
                    If aTok(k).Trim <> "" Then iLast = k
                Next
                aSuf(iLast) &= " LIMIT " & sLimit
                i = PNext(aTok, i)
            End If
            Dim iStart As Integer = i
            Do While iStart < iCount
                For i = iStart To iCount - 1
                    If aDepth(i) < iDepth OrElse (aDepth(i) = iDepth AndAlso (aTok(i) = "," OrElse Array.IndexOf(aListEnd, UCase(aTok(i))) >= 0)) Then Exit For
                Next
                j = PNext(aTok, iStart - 1)
                k = PNext(aTok, j)
                iLast = PPrev(aTok, i)
                If k < iLast AndAlso PIsName(aTok(j)) AndAlso Not aTok(j).StartsWith("@") AndAlso aTok(k) = "=" Then
                    aSuf(iLast) &= " AS " & aTok(j)
                    aTok(j) = "" : aTok(k) = ""
                End If
                If i >= iCount OrElse aTok(i) <> "," Then Exit Do
                iStart = i + 1
            Loop
        End Sub

        'a date the client wrote in the current culture ('12/1/2026 10:00:00 AM') as the ISO text SQLite stores
        Private Function PDateText(ByVal sTok As String) As String
            Dim oFormat As Globalization.DateTimeFormatInfo = Globalization.CultureInfo.CurrentCulture.DateTimeFormat, dDate As Date
            If Date.TryParseExact(sTok.Trim("'"c), New String() {oFormat.ShortDatePattern, oFormat.ShortDatePattern & " " & oFormat.LongTimePattern}, oFormat, Globalization.DateTimeStyles.None, dDate) Then
                Return "'" & dDate.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
            End If
            Return sTok
        End Function

        Private Function PDateFormat(ByVal sPart As String) As String
            Select Case sPart
                Case "YEAR", "YY", "YYYY" : Return "%Y"
                Case "MONTH", "MM", "M" : Return "%m"
                Case "DAY", "DD", "D" : Return "%d"
                Case "HOUR", "HH" : Return "%H"
                Case "MINUTE", "MI", "N" : Return "%M"
                ' Any other part, such as WEEK or DAYOFYEAR, falls through to seconds here,
                ' whereas SQL Server Compact returns that part.
                Case Else : Return "%S"
            End Select
        End Function

        Private Function PTokens(ByVal sSql As String) As List(Of String)
            Dim aTok As New List(Of String), i As Integer = 0, j As Integer, c As Char, iLen As Integer = sSql.Length
            Do While i < iLen
                c = sSql(i) : j = i + 1
                If c = "'"c Then
                    Do While j < iLen
                        If sSql(j) = "'"c Then
                            If j + 1 < iLen AndAlso sSql(j + 1) = "'"c Then j += 1 Else Exit Do
                        End If
                        j += 1
                    Loop
                    j = Math.Min(j + 1, iLen)
                ElseIf c = "["c OrElse c = """"c Then
                    j = sSql.IndexOf(If(c = "["c, "]"c, """"c), j) + 1
                    If j = 0 Then j = iLen
                ElseIf Char.IsWhiteSpace(c) Then
                    Do While j < iLen AndAlso Char.IsWhiteSpace(sSql(j))
                        j += 1
                    Loop
                ElseIf Char.IsDigit(c) Then
                    Do While j < iLen AndAlso (Char.IsDigit(sSql(j)) OrElse sSql(j) = "."c)
                        j += 1
                    Loop
                ElseIf PIsWordChar(c) OrElse c = "@"c OrElse c = "#"c Then
                    Do While j < iLen AndAlso (PIsWordChar(sSql(j)) OrElse sSql(j) = "@"c OrElse sSql(j) = "#"c OrElse sSql(j) = "$"c)
                        j += 1
                    Loop
                    If j - i = 1 AndAlso (c = "N"c OrElse c = "n"c) AndAlso j < iLen AndAlso sSql(j) = "'"c Then
                        i = j : Continue Do
                    End If
                ElseIf j < iLen AndAlso "<>!|=".IndexOf(c) >= 0 AndAlso "<>=|".IndexOf(sSql(j)) >= 0 Then
                    j += 1
                End If
                aTok.Add(sSql.Substring(i, j - i))
                i = j
            Loop
            Return aTok
        End Function

        Private Function PIsWordChar(ByVal c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c
        End Function

        Private Function PIsName(ByVal sTok As String) As Boolean
            Return sTok.StartsWith("[") OrElse sTok.StartsWith("""") OrElse PIsWordChar(sTok(0)) AndAlso Not Char.IsDigit(sTok(0)) OrElse sTok.StartsWith("@")
        End Function

        Private Function PNext(ByVal aTok As List(Of String), ByVal i As Integer) As Integer
            Do
                i += 1
            Loop While i < aTok.Count AndAlso aTok(i).Trim = ""
            Return i
        End Function

        Private Function PPrev(ByVal aTok As List(Of String), ByVal i As Integer) As Integer
            Do
                i -= 1
            Loop While i >= 0 AndAlso aTok(i).Trim = ""
            Return i
        End Function

        'the ")" that closes the "(" at iOpen
        Private Function PClose(ByVal aTok As List(Of String), ByVal aDepth() As Integer, ByVal iOpen As Integer) As Integer
            For i As Integer = iOpen + 1 To aTok.Count - 1
                If aTok(i) = ")" AndAlso aDepth(i) = aDepth(iOpen) Then Return i
            Next
            Return aTok.Count - 1
        End Function
    End Module

End Namespace
