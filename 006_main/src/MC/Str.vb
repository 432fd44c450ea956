Option Explicit On

Namespace MC
''' <summary>
''' 文字列操作(接続文字列・SQL条件・和暦)
''' </summary>
''' <remarks></remarks>
Module Str

    ''' <summary>
    ''' 現年度データベースの接続文字列
    ''' </summary>
    ''' <returns>main.exe.config のアプリケーション設定 ServerConnection</returns>
    Public Function GetServerConnection() As String
        Return My.Settings.ServerConnection
    End Function

    ''' <summary>
    ''' 過年度データベースの接続文字列
    ''' </summary>
    ''' <returns>main.exe.config のアプリケーション設定 KanendoConnection</returns>
    Public Function GetKanendoConnection() As String
        Return My.Settings.KanendoConnection
    End Function

    ''' <summary>
    ''' 未入力か(Nothing・空文字・空白のみ)
    ''' </summary>
    Public Function IsNull(ByVal strValue As String) As Boolean
        ' Nothing, "" and a string of only spaces all count as empty. ConvWhereCondition and
        ' ConvWhereAddOfAnd use this to skip blank values.
        If strValue Is Nothing Then
            Return True
        End If
        Return (Trim(strValue) = "")
    End Function

    ''' <summary>
    ''' 和暦の日付(例：令和6年5月1日)
    ''' </summary>
    ''' <param name="dtValue">日付(Date または yyyy/MM/dd の文字列)</param>
    ''' <returns>日付でなければ空文字</returns>
    Public Function GetWareki(ByVal dtValue As Object) As String
        Dim dt As Date
        Dim strGengou As String
        Dim iNen As Integer

        ' Any value IsDate rejects, such as "abc", gives "". The .Date call drops any time part.
        If dtValue Is Nothing OrElse Not IsDate(dtValue) Then
            Return ""
        End If
        dt = CDate(dtValue).Date

        '元号は改元日から
        If dt >= #5/1/2019# Then
            strGengou = "令和" : iNen = dt.Year - 2018
        ElseIf dt >= #1/8/1989# Then
            strGengou = "平成" : iNen = dt.Year - 1988
        ElseIf dt >= #12/25/1926# Then
            strGengou = "昭和" : iNen = dt.Year - 1925
        ElseIf dt >= #7/30/1912# Then
            strGengou = "大正" : iNen = dt.Year - 1911
        Else
            strGengou = "明治" : iNen = dt.Year - 1867
        End If

        Return strGengou & iNen & "年" & dt.Month & "月" & dt.Day & "日"
    End Function

    ''' <summary>
    ''' 列名の後ろにつなぐ条件式を作る
    ''' </summary>
    ''' <param name="strFrom">値(「%」を含むと LIKE)、範囲の開始</param>
    ''' <param name="strTo">範囲の終了(省略時は strFrom だけの条件)</param>
    ''' <param name="strOpe">範囲の片側だけのとき「&gt;」は開始以上、「&lt;」は終了以下。
    ''' 開始と終了が両方あれば BETWEEN(両端を含む)</param>
    ''' <returns>例：" LIKE '%山%'"、" = 'A'"、" BETWEEN '2024/04/01' AND '2025/03/31'"、" &gt;= '2024/04/01'"</returns>
    ''' <remarks>値は「'」で囲む。すでに「'」で囲まれた値はそのまま使う。</remarks>
    Public Function ConvWhereCondition(ByVal strFrom As String) As String
        ' A % anywhere selects LIKE, so "山%" becomes " LIKE '山%'". Without % the result is an
        ' exact match.
        If InStr(strFrom, "%") > 0 Then
            Return " LIKE " & ConvSqlValue(strFrom)
        End If
        Return " = " & ConvSqlValue(strFrom)
    End Function

    Public Function ConvWhereCondition(ByVal strFrom As String, ByVal strTo As String) As String
        Return ConvWhereCondition(strFrom, strTo, Nothing)
    End Function

    Public Function ConvWhereCondition(ByVal strFrom As String, ByVal strTo As String, ByVal strOpe As String) As String
        Dim bFrom As Boolean = Not IsNull(strFrom)
        Dim bTo As Boolean = Not IsNull(strTo)

        ' When both bounds are present, strOpe is ignored. Blank or space-only bounds count as
        ' missing.
        If bFrom AndAlso bTo Then
            Return " BETWEEN " & ConvSqlValue(strFrom) & " AND " & ConvSqlValue(strTo)
        End If
        ' A strOpe of Nothing matches neither case. ">" uses strFrom even if it is blank, and "<"
        ' uses strTo.
        Select Case strOpe
            Case ">"
                '開始以上(未満は扱わない)
                Return " >= " & ConvSqlValue(strFrom)
            Case "<"
                '終了以下(以下のみ)
                Return " <= " & ConvSqlValue(strTo)
        End Select
        ' With no strOpe and only an end, the result is <=: ("", "2025/03/31") gives " <=
        ' '2025/03/31'". With only a start, the result is an exact or LIKE match rather than >=:
        ' ("2024/04/01", "") gives " = '2024/04/01'".
        If bTo Then
            Return " <= " & ConvSqlValue(strTo)
        End If
        Return ConvWhereCondition(strFrom)
    End Function

    ''' <summary>
    ''' 条件式を AND でつなぐ
    ''' </summary>
    ''' <param name="alWhere">条件式の一覧</param>
    ''' <returns>例："(条件1) AND (条件2)"。条件がなければ空文字</returns>
    Public Function ConvWhereAddOfAnd(ByVal alWhere As ArrayList) As String
        ' Blank entries are skipped, so no stray AND is left: {"a=1", "", "b=2"} gives "(a=1) AND
        ' (b=2)". An empty list gives "".
        Dim strWhere As String = ""
        If alWhere Is Nothing Then
            Return ""
        End If
        For Each objWhere As Object In alWhere
            If Not IsNull(CStr(objWhere)) Then
                If strWhere <> "" Then
                    strWhere &= " AND "
                End If
                strWhere &= "(" & CStr(objWhere) & ")"
            End If
        Next
        Return strWhere
    End Function

    ''' <summary>
    ''' SQL の文字列リテラルにする(「'」は「''」)
    ''' </summary>
    Private Function ConvSqlValue(ByVal strValue As String) As String
        If strValue Is Nothing Then
            strValue = ""
        End If
        ' A value that already starts and ends with ' is returned unchanged. Anything else has
        ' each ' doubled and is wrapped, so O'Neil becomes 'O''Neil'. The length check keeps a
        ' lone "'" from counting as already quoted.
        If strValue.Length >= 2 AndAlso strValue.StartsWith("'") AndAlso strValue.EndsWith("'") Then
            Return strValue
        End If
        Return "'" & Replace(strValue, "'", "''") & "'"
    End Function

    ''' <summary>
    ''' バイト数で切り詰めた文字列(全角文字を途中で切らない)
    ''' </summary>
    ''' <returns>バイト数が maxBytes に収まる、いちばん長い先頭部分</returns>
    Public Function CutByBytes(ByVal enc As System.Text.Encoding, ByVal text As String, ByVal maxBytes As Integer) As String
        ' Characters are dropped one at a time from the end until the encoded prefix fits, so a
        ' multibyte character is never cut in half. With UTF-8, "あいう" is 9 bytes, and maxBytes 7
        ' gives "あい" at 6 bytes. A maxBytes of 0 or less gives "".
        Dim n As Integer = text.Length
        Do While n > 0 AndAlso enc.GetByteCount(text.Substring(0, n)) > maxBytes
            n -= 1
        Loop
        Return text.Substring(0, n)
    End Function

End Module
End Namespace
