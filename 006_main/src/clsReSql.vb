' Wraps SQL Server access for the lending tables. It updates a due date, builds count queries for
' current loans, loads per-medium limits, and checks closure days, reservations, withdrawn or
' missing flags and loan status. It can also return a book automatically, count today's loans and
' write timing lines to a log file. Most methods share the connection Cn and the command SQL.
' Several methods only reset SQL's text and parameters and never create it, so one of
' Set_Extension, Bai, Get_Henkyaku, getYayakuDataCount or Return_D must run first to build SQL
' from Cn. Each database method reports its own errors in a MessageBox instead of throwing, and
' returns a default value.
Imports System.Data.SqlClient
Public Class clsReSql
    'SQL文を格納する
    Private m_Strubg As String
    ''' <summary>
    ''' Connection shared by almost every method. Each method sets its connection string when it
    ''' needs to open it, and closes it again in its own cleanup.
    ''' </summary>
    Private Cn As New System.Data.SqlClient.SqlConnection
    ''' <summary>
    ''' Command reused across calls. Set_Extension, Bai, Get_Henkyaku, getYayakuDataCount and
    ''' Return_D create it from Cn. The other methods only replace CommandText and parameters.
    ''' </summary>
    Private SQL As System.Data.SqlClient.SqlCommand
    ''' <summary>
    ''' Second connection and command, touched only by SerachRental_K. They point at the database
    ''' given by GetKanendoConnection, so using them leaves Cn and SQL as they were.
    ''' </summary>
    Private Cn2 As New System.Data.SqlClient.SqlConnection
    Private SQL2 As System.Data.SqlClient.SqlCommand
    ''' <summary>
    ''' Start and end stamps for the two-argument LogOutput. An "End" line reports the difference
    ''' from the most recent "Start".
    ''' </summary>
    Private m_StartTime As DateTime
    Private m_EndTime As DateTime
    ''' <summary>
    ''' Separate pair for LogOutputZono, so its timing can run alongside LogOutput's without
    ''' overwriting it.
    ''' </summary>
    Private m_StartTimeZ As DateTime
    Private m_EndTimeZ As DateTime
#Region "貸出延長を行う"

    ''' <summary>
    ''' 延長するためにカウントを一つ足して貸出中にして返却予定日をずらす
    ''' </summary>
    ''' <param name="IN_Riyouysa">貸出延長を行う利用者</param>
    ''' <param name="IN_BookNo">貸出延長するブック番号</param>
    ''' <param name="IN_Kasidasibi">延長する本の貸出年月日</param>
    ''' <param name="IN_HenkyakuYotei">延長する本の返却予定日</param>
    ''' <remarks></remarks>
    Public Function Set_Extension(ByVal IN_Riyouysa As Double, ByVal IN_BookNo As Double, ByVal IN_Kasidasibi As DateTime, ByVal IN_HenkyakuYotei As DateTime, ByVal sCnnString As String)

        ' Only 返却予定日 is written. The row must match all three of 生徒番号, 登録番号 and 貸出年月日. If any one
        ' differs, the UPDATE affects zero rows and raises no error.
        Dim strSQL As String = "UPDATE Ｔ＿貸出 SET 返却予定日=@返却予定日" & " WHERE 生徒番号=@生徒番号 AND 登録番号=@登録番号 ANd 貸出年月日=@貸出年月日"
        ' SQL is created in this method from Cn, so it starts with no parameters from an earlier
        ' call.
        Try
            '新規SqlConnection作成()
            Cn.ConnectionString = main.MC.Str.GetServerConnection()
            '●SQL文の設定を行う
            SQL = Cn.CreateCommand()
            'DBｵｰﾌﾟﾝ
            Cn.Open()
            'SQLの設定
            SQL.CommandText = strSQL
            '返却予定日に、延長を行った利用者は貸出年月日プラス12日する
            SQL.Parameters.Add(New SqlParameter("@返却予定日", SqlDbType.DateTime))
            ' The new due date is used exactly as passed in. No day arithmetic happens in this
            ' method, so the caller must compute the extended date.
            SQL.Parameters("@返却予定日").Value = IN_HenkyakuYotei

            ' '延長を行う利用者
            SQL.Parameters.Add(New SqlParameter("@生徒番号", SqlDbType.Float))
            ' Float parameters line up with the Double arguments, so numeric keys reach the server
            ' without any string conversion.
            SQL.Parameters("@生徒番号").Value = IN_Riyouysa

            '指定された利用者の貸出の情報
            SQL.Parameters.Add(New SqlParameter("@登録番号", SqlDbType.Float))
            SQL.Parameters("@登録番号").Value = IN_BookNo

            ' 指定された利用者の貸出の情報
            SQL.Parameters.Add(New SqlParameter("@貸出年月日", SqlDbType.DateTime))
            ' Equality on a DateTime column means the stored lending date, including any time
            ' part, must match this value exactly for the row to be found.
            SQL.Parameters("@貸出年月日").Value = IN_Kasidasibi

            ' ●実行
            SQL.ExecuteNonQuery()
            ' Leaves SQL without parameters, so a later method that reuses the command does not
            ' meet a duplicate @返却予定日 or similar name.
            SQL.Parameters.Clear()

        Catch ex As Exception
            ' The exception is shown to the user and not rethrown. The caller receives no signal
            ' that the update failed.
            MessageBox.Show(ex.ToString())

            If Cn IsNot Nothing Then
                Cn.Close()
            End If

        End Try

        ' Runs on both the success and the failure path. Closing an already closed SqlConnection
        ' is a no-op, so the repeat close in Catch does no harm.
        If Cn IsNot Nothing Then
            Cn.Close()
        End If

    End Function

#End Region

#Region "利用者のコードと同一冊数を求める"
    ''' <summary>
    ''' Only builds SQL text into the ByRef strSQL; nothing is executed here. The query counts loan
    ''' rows with 貸出中フラグ=1 whose student matches txtRiyousya and whose 利用者 value in Ｔ＿生徒 equals
    ''' Riyousya. Both values are embedded as quoted literals through EscapeLiteral.
    ''' </summary>
    Public Function GetRentalflagCount(ByRef strSQL As String _
                                         , ByVal Riyousya As String _
                                         , ByVal txtRiyousya As String)
        '説明:貸出するとき最大冊数を取得する処理を行う。
        strSQL = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
        strSQL = strSQL & "FROM Ｔ＿生徒 INNER JOIN Ｔ＿貸出 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号 "
        strSQL = strSQL & "WHERE (((Ｔ＿生徒.利用者)='"
        ' Quotes inside the value are doubled before insertion. For example, an input of 12'3 ends
        ' up as '12''3' inside the WHERE clause.
        strSQL = strSQL & EscapeLiteral(Riyousya)
        strSQL = strSQL & "') AND ((Ｔ＿貸出.生徒番号)='"
        strSQL = strSQL & EscapeLiteral(txtRiyousya)
        strSQL = strSQL & "') AND ((Ｔ＿貸出.貸出中フラグ)=1)) "

    End Function

    ''' <summary>
    ''' Treats Nothing as an empty string, then doubles every single quote. So a'b becomes a''b, and
    ''' the value stays inside its surrounding SQL literal.
    ''' </summary>
    Private Shared Function EscapeLiteral(ByVal value As String) As String
        Return If(value, "").Replace("'", "''")
    End Function
#End Region

#Region "媒体種別ごとの冊数を求める"
    ''' <summary>
    ''' Reads Ｔ＿媒体種別マスタ in two passes of the same query. The first pass counts the rows. The second
    ''' fills five parallel arrays sized to that count. Index k in every array refers to the same
    ''' master row. iMediumCount receives the last valid index, not the count: 4 rows give arrays of
    ''' 4 elements and iMediumCount = 3. An empty table gives i = 0, iMediumCount = -1, and
    ''' ReDim(-1) leaves empty arrays.
    ''' </summary>
    Public Function Bai(ByRef strMedium As String(),
                                ByRef ikMedium1 As Integer(),
                                ByRef isMedium1 As Integer(),
                                ByRef ikMedium2 As Integer(),
                                ByRef isMedium2 As Integer(),
                                ByRef iMediumCount As Integer)

        Dim rs02, rs03 As SqlDataReader

        Dim i As Integer = 0

        '媒体種別マスタの内容の数を求める
        Dim strSQL As String
        strSQL = "SELECT 媒体種別,ID"
        ' ISNULL turns missing periods or limits into 0, so the Integer array assignments below
        ' never meet DBNull.
        strSQL = strSQL + ",ISNULL(期間職員,0)AS 期間1"
        strSQL = strSQL + ",ISNULL(冊数職員,0)AS 冊数1"
        strSQL = strSQL + ",ISNULL(期間生徒,0)AS 期間2"
        strSQL = strSQL + ",ISNULL(冊数生徒,0)AS 冊数2 "
        strSQL = strSQL + "FROM Ｔ＿媒体種別マスタ "
        ' ORDER BY ID makes both passes return rows in the same order. This keeps the array index
        ' consistent with ID order.
        strSQL = strSQL + "ORDER BY ID ASC "
        'SQLの設定
        Try
            '新規SqlConnection作成
            Cn.ConnectionString = main.MC.Str.GetServerConnection()
            SQL = Cn.CreateCommand()
            SQL.CommandText = strSQL

            Cn.Open()
            ' The first reader is used only to count rows; no column is read.
            rs02 = SQL.ExecuteReader()
            While rs02.Read()
                i += 1
            End While
            iMediumCount = i - 1
            ' Must be closed before the second ExecuteReader. A connection allows only one open
            ' reader unless multiple active result sets are enabled.
            rs02.Close()

            ' ReDim without Preserve replaces the caller's arrays through ByRef, so earlier
            ' contents are discarded.
            ReDim strMedium(i - 1)
            ReDim ikMedium1(i - 1)
            ReDim isMedium1(i - 1)
            ReDim ikMedium2(i - 1)
            ReDim isMedium2(i - 1)
            ' Re-executes the same command on the still-open connection. i is reset so it walks
            ' the arrays from 0.
            rs03 = SQL.ExecuteReader
            i = 0
            While rs03.Read()
                strMedium(i) = rs03.Item("媒体種別")
                ikMedium1(i) = rs03.Item("期間1")
                isMedium1(i) = rs03.Item("冊数1")
                ikMedium2(i) = rs03.Item("期間2")
                isMedium2(i) = rs03.Item("冊数2")
                i += 1
            End While
            rs03.Close()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            If rs02 IsNot Nothing Then rs02.Close()
            If rs03 IsNot Nothing Then rs03.Close()
            If Cn IsNot Nothing Then Cn.Close()
            ' Exits after the message. Finally still runs. The ByRef arrays keep whatever state
            ' they had reached: the caller's originals if the failure came before ReDim, otherwise
            ' partly filled.
            Exit Function
        Finally
            ' Closes whichever readers were created. Closing an already closed reader is harmless,
            ' so the repeat after Catch is safe.
            If rs02 IsNot Nothing Then
                rs02.Close()
            End If
            If rs03 IsNot Nothing Then
                rs03.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If

        End Try

    End Function

#End Region

#Region "利用者のコードと同一媒体の冊数を求める"
    ''' <summary>
    ''' Same text-only builder as GetRentalflagCount, but it also joins Ｔ＿図書 on 登録番号 and filters by
    ''' 媒体種別. The count is therefore limited to current loans of one medium type for the user.
    ''' </summary>
    Public Function GetRentalFlagCountBai(ByRef strSQL As String _
                                          , ByVal Riyousya As String _
                                          , ByVal txtRiyousya As String _
                                          , ByVal Baitai As String)

        '説明:貸出するとき最大冊数を取得する処理を行う。

        strSQL = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
        strSQL = strSQL & "FROM (Ｔ＿貸出 INNER JOIN Ｔ＿生徒 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号) "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        strSQL = strSQL & "WHERE (((Ｔ＿生徒.利用者)='"
        strSQL = strSQL & EscapeLiteral(Riyousya)
        strSQL = strSQL & "') AND ((Ｔ＿貸出.生徒番号)='"
        strSQL = strSQL & EscapeLiteral(txtRiyousya)
        strSQL = strSQL & "') AND ((Ｔ＿貸出.貸出中フラグ)=1))"

        ' Starts with a space because the previous fragment ends in "))" with no trailing space.
        strSQL = strSQL & " AND Ｔ＿図書.媒体種別='" & EscapeLiteral(Baitai) & "' "

    End Function

#End Region

#Region "生徒か職員かを判別する"

    ''' <summary>
    ''' Returns 1 when 利用者 is "1" or "0", and 2 when it is "2". It returns 0 for an empty input, no
    ''' matching student, an error, or any other stored value. For example, a stored "0" yields 1.
    ''' It depends on SQL having been created by an earlier method.
    ''' </summary>
    Public Function Get_Styudent(ByVal strGuest As String, ByRef sCnnString As String) As Integer

        Dim rs01 As SqlDataReader
        ' Rejects an empty code before touching the database. Nothing also compares equal to "" in
        ' VB, so it returns 0 as well.
        If strGuest = "" Then
            Return (0)
        End If
        Dim strSQL As String
        strSQL = "SELECT 利用者 "
        strSQL = strSQL + "FROM Ｔ＿生徒 "
        strSQL = strSQL + "WHERE 生徒番号=@Guest"
        strSQL = strSQL + ""
        Try
            SQL.CommandText = strSQL
            ' Clears parameters left on the shared command by a previous method before adding
            ' @Guest.
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@Guest", strGuest)
            ' Opens only when closed. If Cn is already open, the query runs on whatever database
            ' it was opened against.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = main.MC.Str.GetServerConnection()
                SQL.Connection = Cn
                Cn.Open()
            End If

            rs01 = SQL.ExecuteReader()
            ' Only the first row is examined. Read's result is not used; HasRows decides the
            ' no-match case.
            rs01.Read()
            If rs01.HasRows = False Then
                Return (0)
            End If
            ' CStr on a DBNull 利用者 throws. The Catch block then turns that into a return value of
            ' 0.
            If CStr(rs01("利用者")) = "1" Then
                Return (1)
            ElseIf CStr(rs01("利用者")) = "2" Then
                Return (2)
            ElseIf CStr(rs01("利用者")) = "0" Then
                Return (1)
            End If

        Catch ex As Exception
            If rs01 IsNot Nothing Then
                rs01.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
                Cn.Dispose()
            End If
            MessageBox.Show(ex.ToString() & " :Get_Styudent")
            Return (0)
        Finally
            If rs01 IsNot Nothing Then
                rs01.Close()
            End If
            ' Finally runs after each Return above as well, so the reader and connection are
            ' released on every path.
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
                Cn.Dispose()
            End If
        End Try
    End Function

#End Region

#Region "休館日になっているかを判別する"
    ''' <summary>
    ''' Returns True when no row in T＿休館日マスタ matches the given date, and False when the date is
    ''' listed or an error occurs. GROUP BY folds duplicate entries, and only the presence of a row
    ''' matters. The date is sent as text, and the server converts it to compare against 休館日.
    ''' </summary>
    Public Function Get_Henkyaku(ByVal STR_DATES_RETURN As String) As Boolean
        Dim strSQL As String
        Dim sdr As SqlDataReader
        strSQL = "Select 休館日 "
        strSQL = strSQL + "From T＿休館日マスタ "
        strSQL = strSQL + "WHERE 休館日=@DateReturn "
        strSQL = strSQL + "GROUP BY T＿休館日マスタ.休館日"
        Try
            ' A new command from Cn, so no parameters carry over from earlier calls.
            SQL = Cn.CreateCommand()
            SQL.CommandText = strSQL
            ' Nothing is sent as an empty string instead of failing parameter creation.
            SQL.Parameters.AddWithValue("@DateReturn", If(STR_DATES_RETURN, ""))
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = main.MC.Str.GetServerConnection()
                SQL.Connection = Cn
                Cn.Open()
            End If
            sdr = SQL.ExecuteReader()
            ' HasRows is read without calling Read, which is enough to tell a match from no match.
            If sdr.HasRows = False Then                 '該当なし
                Return (True)
            End If
            Return (False)
        Catch ex As Exception                                      '例外（エラー）が発生
            If sdr IsNot Nothing Then
                sdr.Close()
            End If

            If Cn IsNot Nothing Then
                Cn.Close()
                Cn.Dispose()
                SQL.Dispose()

            End If
            MessageBox.Show(ex.ToString() & " :Get_Henkyaku")
            Return (False)
        Finally
            If sdr IsNot Nothing Then
                sdr.Close()
            End If
            ' Only the connection is closed here. SQL stays assigned for methods that reuse it.
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function

#End Region

#Region "予約データの件数を求める"
    ''' <summary>
    ''' Counts Ｔ＿予約 rows for one student. Unlike most methods here, it takes the connection string
    ''' from the sCnnString argument. The scalar result is converted through its text form, so a
    ''' count of 3 comes back as "3" and then as 3. On error it shows a message and returns 0.
    ''' </summary>
    Function getYayakuDataCount(ByVal IN_STUDENT_NO As Double, ByVal sCnnString As String) As Integer
        Dim st As Integer = Environment.TickCount
        Dim sqlStr As String
        sqlStr = "SELECT COUNT(*) "
        sqlStr += "FROM Ｔ＿予約 "
        sqlStr += "WHERE 生徒番号=@StudentNo"
        Try
            Cn.ConnectionString = sCnnString
            ' A new command is created each call, so this method can also be the one that first
            ' creates SQL.
            SQL = Cn.CreateCommand()
            SQL.CommandText = sqlStr
            SQL.Parameters.AddWithValue("@StudentNo", IN_STUDENT_NO)
            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                ' Opens only when closed. An already open connection is reused without re-binding
                ' to sCnnString.
                If Cn.State = ConnectionState.Closed Then
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If

            Return CInt(SQL.ExecuteScalar().ToString())

        Catch ex As Exception
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
                Cn.Dispose()
            End If
            MessageBox.Show(ex.ToString() & " :getYayakuDataCount")
            Return (0)

        Finally
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
                Cn.Dispose()
            End If
        End Try

    End Function

#End Region

#Region "    予約レコードを検索 2011/09/15  作成"
    Function getYayakuDataCount2(ByVal IN_BOOK_ID As Double, ByVal IN_Guest As String, ByVal sCnnString As String, Optional ByVal opCnn As SqlClient.SqlConnection = Nothing) As Integer
        Dim rs01 As SqlDataReader
        Dim sqlStr As String
        sqlStr = "SELECT COUNT(*) AS 予約カウント "
        sqlStr += "FROM Ｔ＿予約 "
        sqlStr += "WHERE ID=@BookId "
        sqlStr += "AND 生徒番号<>@Guest"
        Try
            SQL.CommandText = sqlStr
            ' Clears parameters left by earlier methods on the shared command before binding
            ' @BookId and @Guest.
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BookId", IN_BOOK_ID)
            SQL.Parameters.AddWithValue("@Guest", IN_Guest)
            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = main.MC.Str.GetServerConnection()
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = main.MC.Str.GetServerConnection()
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If

            End If
            rs01 = SQL.ExecuteReader()
            ' COUNT(*) always produces exactly one row, so this Read finds data even when no
            ' reservations match.
            rs01.Read()
            Dim i As Integer
            i = CInt(rs01("予約カウント"))
            Return i
        Catch ex As Exception
            If rs01 IsNot Nothing Then
                rs01.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            MessageBox.Show(ex.ToString() & " :getYayakuDataCount2")
            Return (0)
        Finally
            If rs01 IsNot Nothing Then
                rs01.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function

#End Region

#Region "    返却予定日の比較を行う。	"
    ''' <summary>
    ''' Looks up the current loan of a book and returns how overdue it is, as a String. Elapsed
    ''' calendar days after the due date become text, for example "3". "False" is returned when the
    ''' due date has not passed, when no current loan row exists, or on error. Only the first
    ''' matching row is used.
    ''' </summary>
    Public Function PeriodError(ByVal BookNo As Double, ByVal sCnnString As String) As String

        Dim rs01 As SqlDataReader
        Dim strSQL As String

        ' strSQL starts as Nothing. String concatenation treats Nothing as empty, so the first +=
        ' yields just this fragment.
        strSQL += "SELECT Ｔ＿貸出.登録番号, Ｔ＿貸出.貸出中フラグ, Ｔ＿貸出.返却予定日 "
        strSQL += "FROM Ｔ＿貸出 "
        strSQL += "WHERE Ｔ＿貸出.登録番号=@BookNo"
        strSQL += " And Ｔ＿貸出.貸出中フラグ = 1"

        Try
            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = main.MC.Str.GetServerConnection()
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If

            End If
            SQL.CommandText = strSQL
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BookNo", BookNo)
            rs01 = SQL.ExecuteReader
            ' If no row exists, reading 返却予定日 below throws. This Catch shows no message, so the
            ' caller simply gets "False".
            rs01.Read()

            Dim dtmToday As Date = Now '本日の年月日
            ' The column value passes through its string form and is converted back to Date
            ' implicitly.
            Dim dtmHenTime As Date = rs01("返却予定日").ToString '貸出中の本の返却予定日

            If dtmToday > dtmHenTime Then
                Dim lngTerm As Integer
                '本日の年月日と返却予定日の差から遅れた日数を取得する。
                lngTerm = DateDiff(DateInterval.Day, dtmHenTime, dtmToday)
                PeriodError = lngTerm
            Else
                PeriodError = False
            End If

        Catch ex As Exception
            If rs01 IsNot Nothing Then
                rs01.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            PeriodError = False
        Finally
            If rs01 IsNot Nothing Then
                rs01.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try


    End Function
#End Region

#Region "返却予定日を求める	"


    ''' <summary>
    ''' Returns the current loan's due date for a book as "(M/D)", with no leading zeros. It returns
    ''' "False" when no current loan exists. On error it returns Nothing, because the result has not
    ''' been assigned yet.
    ''' </summary>
    Public Function Return_D(ByVal BookNo As Double) As String
        '変数定義
        Dim rs01 As SqlDataReader
        Dim strSQL As String
        Dim Month As Integer
        Dim Day As Integer

        'SQL文の設定

        strSQL += "SELECT Ｔ＿貸出.登録番号, Ｔ＿貸出.貸出中フラグ, Ｔ＿貸出.返却予定日 "
        strSQL += "FROM Ｔ＿貸出 "
        strSQL += "WHERE Ｔ＿貸出.登録番号=  @BookNo"
        strSQL += " And Ｔ＿貸出.貸出中フラグ = 1"
        '●接続
        Try
            '新規SqlConnection作成
            Cn.ConnectionString = MC.Str.GetServerConnection()
            ' A new command from Cn, so @BookNo is the only parameter.
            SQL = Cn.CreateCommand()
            'SQL文の設定
            SQL.CommandText = strSQL
            SQL.Parameters.AddWithValue("@BookNo", BookNo)
            Cn.Open()
            '●実行
            rs01 = SQL.ExecuteReader()
            ' レコードの有無を確認
            If rs01.HasRows = False Then                 '該当なし
                ' Assigning False to the String result stores the text "False".
                Return_D = False
                Exit Function
            Else
                rs01.Read()
                '返却予定日の月日を求める
                Month = DatePart("m", rs01("返却予定日").ToString)
                Day = DatePart("d", rs01("返却予定日").ToString)
                Return_D = "(" & Month & "/" & Day & ")"
            End If
        Catch ex As Exception
            If rs01 IsNot Nothing Then
                rs01.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
            MessageBox.Show(ex.ToString() & " :Henkyakubi_D")
            Exit Function
        Finally
            If rs01 IsNot Nothing Then
                rs01.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If

        End Try
    End Function


#End Region


#Region "除籍図書	"
    ''' <summary>
    ''' Returns True when 登録番号 matches a book flagged 除籍フラグ=1. It returns False when no such book
    ''' exists, when the input is empty (the query is skipped), or on error, since the Boolean
    ''' result is never assigned on those paths. SQL must exist already.
    ''' </summary>
    Public Function Joseki(ByVal before_bookNo As String, ByVal sCnnString As String, Optional ByVal opCnn As SqlClient.SqlConnection = Nothing) As Boolean

        Dim rs01 As SqlDataReader

        '変数定義
        Dim strSQL As String

        '検索要求
        If Len(before_bookNo) > 0 Then
            'SQL文の設定
            strSQL = "SELECT Ｔ＿図書.登録番号 "
            strSQL += "FROM Ｔ＿図書 "
            strSQL += "WHERE Ｔ＿図書.除籍フラグ=1 "
            strSQL += "AND Ｔ＿図書.登録番号= @BookNo"

            Try
                SQL.CommandText = strSQL
                SQL.Parameters.Clear()
                SQL.Parameters.AddWithValue("@BookNo", before_bookNo)
                If Cn Is Nothing Then
                    If Cn.State = ConnectionState.Closed Then
                        Cn.ConnectionString = sCnnString
                        SQL.Connection = Cn
                        Cn.Open()
                    End If
                Else
                    If Cn.State = ConnectionState.Closed Then
                        Cn.ConnectionString = main.MC.Str.GetServerConnection()
                        SQL.Connection = Cn
                        Cn.Open()
                    Else
                        SQL.Connection = Cn
                    End If

                End If

                ' Only whether a row exists matters. The Read below does not change the result.
                rs01 = SQL.ExecuteReader
                ' レコードの有無を確認
                If rs01.HasRows = False Then                 '該当なし
                    Joseki = False
                Else
                    rs01.Read()
                    Joseki = True
                End If

            Catch ex As Exception
                If rs01 IsNot Nothing Then
                    rs01.Close()
                End If
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
                MessageBox.Show(ex.ToString() & " :Joseki")

            Finally
                If rs01 IsNot Nothing Then
                    rs01.Close()
                End If
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
            End Try
        End If
    End Function
#End Region

#Region "不明図書のチェック"
    ''' <summary>
    ''' Same check as Joseki against 不明図書フラグ=1 instead of 除籍フラグ. True only when the book is found
    ''' with that flag; False for empty input, no match or error. It always takes the connection
    ''' string from GetServerConnection when it opens Cn.
    ''' </summary>
    Public Function Fumei(ByVal before_bookNo As String, ByVal sCnnString As String, Optional ByVal opCnn As SqlClient.SqlConnection = Nothing) As Boolean

        Dim rs01 As SqlDataReader

        '変数定義
        Dim strSQL As String

        '検索要求
        If Len(before_bookNo) > 0 Then
            'SQL文の設定
            strSQL = "SELECT Ｔ＿図書.登録番号 "
            strSQL += "FROM Ｔ＿図書 "
            strSQL += "WHERE Ｔ＿図書.不明図書フラグ=1 "
            strSQL += "AND Ｔ＿図書.登録番号= @BookNo"

            Try
                SQL.CommandText = strSQL
                SQL.Parameters.Clear()
                SQL.Parameters.AddWithValue("@BookNo", before_bookNo)
                If Cn Is Nothing Then
                    If Cn.State = ConnectionState.Closed Then
                        Cn.ConnectionString = main.MC.Str.GetServerConnection()
                        SQL.Connection = Cn
                        Cn.Open()
                    End If
                Else
                    If Cn.State = ConnectionState.Closed Then
                        Cn.ConnectionString = main.MC.Str.GetServerConnection()
                        SQL.Connection = Cn
                        Cn.Open()
                    Else
                        SQL.Connection = Cn
                    End If

                End If
                rs01 = SQL.ExecuteReader

                ' レコードの有無を確認
                If rs01.HasRows = False Then                 '該当なし
                    Fumei = False
                Else
                    rs01.Read()
                    Fumei = True
                End If

            Catch ex As Exception
                If rs01 IsNot Nothing Then
                    rs01.Close()
                End If
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
                MessageBox.Show(ex.ToString() & " :Fumei")

            Finally
                If rs01 IsNot Nothing Then
                    rs01.Close()
                End If
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
            End Try
        End If


    End Function

#End Region

#Region "貸出状態を検索する"
    ''' <summary>
    ''' Returns True when the book has at least one row with 貸出中フラグ=1. A single space as BooksCode
    ''' exits at once with False; an empty string is not caught by that test and still queries. When
    ''' Cn has to be opened, sCnnString supplies the connection string.
    ''' </summary>
    Public Function SerachRental(ByVal BooksCode As String, ByVal sCnnString As String, Optional ByVal opCnn As SqlClient.SqlConnection = Nothing) As Boolean

        Dim rs01 As SqlDataReader

        '変数定義
        Dim strSQL As String

        If BooksCode = " " Then
            Exit Function
        End If

        'SQL文の設定
        strSQL += "SELECT Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日 "
        strSQL += "FROM Ｔ＿貸出 "
        strSQL += "WHERE Ｔ＿貸出.登録番号 =@BookNo "
        strSQL += "And Ｔ＿貸出.貸出中フラグ = 1 "
        ' GROUP BY only removes duplicate result rows. The result depends solely on whether any
        ' row exists.
        strSQL += "GROUP BY Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日"

        Try

            SQL.CommandText = strSQL
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BookNo", BooksCode)
            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If

            End If

            rs01 = SQL.ExecuteReader
            ' レコードの有無を確認
            If rs01.HasRows = False Then                 '該当なし
                SerachRental = False

            Else
                SerachRental = True
            End If

        Catch ex As Exception
            If rs01 IsNot Nothing Then
                rs01.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            MessageBox.Show(ex.ToString() & " :SerachRental")
            SerachRental = False

        Finally
            If rs01 IsNot Nothing Then
                rs01.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same current-loan check as SerachRental, run against the database from GetKanendoConnection
    ''' through the separate Cn2 and SQL2. A new SQL2 is created on each call, and the shared Cn and
    ''' SQL are left untouched.
    ''' </summary>
    Public Function SerachRental_K(ByVal BooksCode As String, ByVal sCnnString_Kanend As String) As Boolean

        Dim rs01 As SqlDataReader

        '変数定義
        Dim strSQL As String

        If BooksCode = " " Then
            Exit Function
        End If

        'SQL文の設定
        strSQL += "SELECT Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日 "
        strSQL += "FROM Ｔ＿貸出 "
        strSQL += "WHERE Ｔ＿貸出.登録番号 =@BookNo "
        strSQL += "And Ｔ＿貸出.貸出中フラグ = 1 "
        strSQL += "GROUP BY Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日"


        Try
            Cn2.ConnectionString = MC.Str.GetKanendoConnection()
            SQL2 = Cn2.CreateCommand()
            SQL2.CommandText = strSQL
            SQL2.Parameters.AddWithValue("@BookNo", BooksCode)

            If Cn2.State = ConnectionState.Closed Then
                Cn2.ConnectionString = main.MC.Str.GetKanendoConnection()
                SQL2.Connection = Cn2
                Cn2.Open()

            End If
            rs01 = SQL2.ExecuteReader
            ' レコードの有無を確認
            If rs01.HasRows = False Then                 '該当なし
                SerachRental_K = False
            Else
                SerachRental_K = True
            End If
        Catch ex As Exception
            If rs01 IsNot Nothing Then
                rs01.Close()
            End If
            If Cn2.State = ConnectionState.Open Then
                Cn2.Close()
            End If
            MessageBox.Show(ex.ToString() & " :SerachRental_K")
            SerachRental_K = False

        Finally
            ' Closing Cn2 also ends any reader still open on it, so the reader needs no separate
            ' close here.
            If Cn2.State = ConnectionState.Open Then
                Cn2.Close()
            End If
        End Try
    End Function

#End Region

#Region "    自動返却処理"

    ''' <summary>
    ''' Marks every current loan row of the book as returned: 貸出中フラグ becomes 0 and 返却年月日 becomes
    ''' today's date as a "yyyy/MM/dd" literal. The UPDATE runs through the adapter's SelectCommand
    ''' during Fill. If no row has 貸出中フラグ=1 for that book, nothing changes.
    ''' </summary>
    Public Function DataSetAutomaticReturn(ByVal BookNo As String, ByVal m_Connection As String)
        Dim sCon As New System.Data.SqlClient.SqlConnection
        sCon.ConnectionString = m_Connection
        '変数定義
        Dim SQL As String
        Dim DataSet As New DataSet("返却中")

        '"返却中"テーブルからレコードを検索
        SQL = "UPDATE Ｔ＿貸出 SET Ｔ＿貸出.貸出中フラグ = 0, Ｔ＿貸出.返却年月日 = '"
        SQL += Format(Now(), "yyyy/MM/dd") & "' "
        SQL += "WHERE Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.登録番号=@BookNo"

        'DataSetの生成
        Dim sdcBooks As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SQL, sCon)
        ' Only the book number is bound as a parameter. Today's date is already embedded in the
        ' statement text.
        sdcBooks.SelectCommand.Parameters.AddWithValue("@BookNo", BookNo)

        '"返却中"テーブル設定
        sdcBooks.Fill(DataSet, "返却中")
        sCon.Close()
    End Function
#End Region

#Region "貸出数を取得する（過去分含む）"
    ''' <summary>
    ''' Counts Ｔ＿貸出 rows whose 貸出年月日 equals today's date, embedded as a "yyyy/MM/dd" literal.
    ''' oConnection is used as the connection string only when Cn has to be opened. SQL must exist
    ''' already. The result is 0 on error.
    ''' </summary>
    Function getRentalDataCount_Today(ByRef oConnection As String, Optional ByVal opCnn As SqlClient.SqlConnection = Nothing) As Integer
        Dim rs01 As SqlDataReader
        Dim sqlStr As String
        sqlStr = "SELECT COUNT(*) AS 本日貸出冊数 "
        sqlStr += "FROM Ｔ＿貸出 "
        sqlStr += "WHERE   貸出年月日='" & Format(Now(), "yyyy/MM/dd") & "' "
        Try
            SQL.CommandText = sqlStr
            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = oConnection
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = oConnection
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If
            rs01 = SQL.ExecuteReader()
            ' COUNT(*) returns one row even when nothing was lent today, so the value read is 0 in
            ' that case.
            rs01.Read()
            Dim i As Integer
            i = CInt(rs01("本日貸出冊数"))
            Return i
        Catch ex As Exception
            If rs01 IsNot Nothing Then
                rs01.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            MessageBox.Show(ex.ToString() & " :SerachRental_K")
            Return (0)
        Finally
            If rs01 IsNot Nothing Then
                rs01.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try
    End Function
#End Region

#Region "処理中であることを示す文字を出力"
    ''' <summary>
    ''' Appends two line breaks, the process name and a timestamp to SPJr_Process.log in the
    ''' application folder. Append mode creates the file if it does not exist.
    ''' </summary>
    Sub LogOutput(ByVal strProessName As String)
        '配置場所 main.clsReSql

        Dim strText As String                       '書き込む文字列
        Dim stdw As System.IO.StreamWriter          'ライター

        strText = vbCrLf & vbCrLf & strProessName & "  " & SetTime()
        stdw = New System.IO.StreamWriter(Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)
        'テキストファイル書き込み
        stdw.Write(strText)
        stdw.Close()

    End Sub
#End Region

#Region "ログを取る　開始使用時間への更新"
    ''' <summary>
    ''' "Start" records the time and writes "Start" joined directly to the name, with no space.
    ''' "End" writes the name and the elapsed milliseconds since the last "Start". Any other value
    ''' writes nothing. For example, an End 250 ms after its Start logs Total:[250ms]. An End with
    ''' no earlier Start measures from DateTime.MinValue.
    ''' </summary>
    Sub LogOutput(ByVal SatartEnd As String, ByVal strProessName As String)

        Dim strText As String                       '書き込む文字列

        Select Case SatartEnd
            Case "Start"

                m_StartTime = DateTime.Now
                strText = vbCrLf & vbCrLf & SatartEnd & strProessName & "  " & SetTime()
                Dim stdw01 As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)
                'テキストファイル書き込み
                stdw01.Write(strText)
                stdw01.Close()

            Case "End"
                m_EndTime = DateTime.Now
                strText = vbCrLf & vbCrLf & strProessName & "  " & SetTime() & "  Total:[" & m_EndTime.Subtract(m_StartTime).TotalMilliseconds.ToString & "ms]"

                Dim stdw01 As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)
                'テキストファイル書き込み
                stdw01.Write(strText)
                stdw01.Close()

        End Select
    End Sub

    ''' <summary>
    ''' hh is a 12-hour clock with no AM/PM marker, so morning and afternoon times look alike. The
    ''' millisecond is appended unpadded, so 5 ms shows as ":5".
    ''' </summary>
    Private Function SetTime() As String


        Return Format(DateTime.Now, "yyyy/MM/dd hh:mm:ss") & ":" & Now.Millisecond

    End Function

#End Region

#Region "ログを取る　終了時間への更新"
    ''' <summary>
    ''' Same behaviour as the two-argument LogOutput, but it uses m_StartTimeZ and m_EndTimeZ. A
    ''' timing measured here does not disturb one running through LogOutput, and both write to the
    ''' same log file.
    ''' </summary>
    Sub LogOutputZono(ByVal SatartEnd As String, ByVal strProessName As String)

        Dim strText As String                       '書き込む文字列


        Select Case SatartEnd
            Case "Start"
                m_StartTimeZ = DateTime.Now
                strText = vbCrLf & vbCrLf & SatartEnd & strProessName & "  " & SetTime()

                Dim stdw01 As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)
                'テキストファイル書き込み
                stdw01.Write(strText)
                stdw01.Close()

            Case "End"
                m_EndTimeZ = DateTime.Now
                strText = vbCrLf & vbCrLf & strProessName & "  " & SetTime() & "  Total:[" & m_EndTimeZ.Subtract(m_StartTimeZ).TotalMilliseconds.ToString & "ms]"

                Dim stdw01 As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)
                'テキストファイル書き込み
                stdw01.Write(strText)
                stdw01.Close()

        End Select

    End Sub

#End Region

End Class
