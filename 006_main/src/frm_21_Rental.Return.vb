' Supports the rental form's return handling and its checks before lending, reading and updating
' the loan table Ｔ＿貸出 from values typed into the form. A borrower code first decides whether
' overdue loans are looked up for a whole class (student number 0) or for one person, and
' configured rental-period flags then decide whether lending may go on. Returning a book clears
' its in-loan flag and stamps a return date, and the form's labels, message line and m_strBefore*
' fields are then updated. Most methods share the form-level command SQL and Cn, opening Cn when
' it is closed and closing it in Finally. The past-year lookup uses Cn2 and SQL2 with
' m_Connection_Kanendo instead, and the two Shift_JIS helpers test whether every character of a
' string has the same byte width.
Option Explicit On
Imports System.Data.SqlClient
Imports System.Text 'IsHalf, IsFull関数に使用
Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    '***********************************************************
    '                    共有クラス・グローバル変数
    '***********************************************************

    '***********************************************************
    '                  共通クラス・グローバル変数
    '***********************************************************

    '********************************************************************************************************************
    '処理名：開催の中で貸出し中の数を持ってる物は？
    '
    '処理説明：開催中の中で貸出中フラグが立ってる物を
    '
    '備考：
    '********************************************************************************************************************
    Private Function sCount(ByVal IN_利用者 As String, ByVal IN_生徒番号 As String) As Integer

        ' These hold the quoted first and last day of the April-to-March school year that contains
        ' today, and they limit the count to loans made in that year.
        Dim sGraduation As String
        Dim eGraduation As String

        Dim cmd1 As New System.Data.SqlClient.SqlCommand  ' コマンドオブジェクトを作成
        Dim dr1 As SqlDataReader
        Dim conn_Main As New SqlConnection  'データベース接続オブジェクト

        'SQL文の設定
        Dim SQL_Sentence As String


        ' The WHERE already requires the flag to be 1, so the count is the number of open loans
        ' for this user and student number. An aggregate with no GROUP BY returns one row, with 0
        ' when nothing matches.
        SQL_Sentence = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
        SQL_Sentence += "FROM Ｔ＿生徒 INNER JOIN Ｔ＿貸出 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号 "
        SQL_Sentence += "WHERE (((Ｔ＿生徒.利用者)=@Riyousya) AND ((Ｔ＿貸出.生徒番号)=@SeitoNo) AND ((Ｔ＿貸出.貸出中フラグ)=1)) "

        Dim Gakunendo As String = ""

        ' In months 1–3 the year began the previous April, and in months 4–12 it began this April.
        ' For example, in month 2 of year Y the range is Y-1/04/01 to Y/03/31, and in month 5 it
        ' is Y/04/01 to Y+1/03/31.
        Select Case Month(Now)
            Case 1, 2, 3
                sGraduation = "'" & CStr((Year((DateAdd(DateInterval.Year, -1, Now))))) & "/04/01'"  '卒業年月日から4月1日
                eGraduation = "'" & CStr(Year(Now)) & "/03/31'"   '卒業年月日から3月31日まで
            Case 4, 5, 6, 7, 8, 9, 10, 11, 12
                sGraduation = "'" & CStr(Year(Now)) & "/04/01'"  '卒業年月日から4月1日
                eGraduation = "'" & CStr(Year(Now) + 1) & "/03/31'"   '卒業年月日から3月31日まで
        End Select


        ' sGraduation and eGraduation already carry their own single quotes, so wrapping them
        ' again gives ''Y/04/01''. The Replace below collapses each doubled quote to a single one,
        ' so the SQL reads between 'Y/04/01' and 'Y+1/03/31'.
        Gakunendo = " Ｔ＿貸出.貸出年月日 between '" & sGraduation & "' and '" & eGraduation & "' "

        If Gakunendo <> "" Then
            Gakunendo = Replace(Gakunendo, "''", "'")
        End If

        ' The date range is appended as literal text because it comes from the clock. The user and
        ' student number stay as parameters.
        SQL_Sentence += "AND (" & Gakunendo & ") " & vbCrLf

        Try
            ' This method opens its own local connection rather than the shared Cn, so it does not
            ' disturb any command that Cn is running.
            conn_Main.ConnectionString = MC.Str.GetServerConnection() 'データベースへのパス

            cmd1.Connection = conn_Main  'コマンドオブジェクトにConnectionオブジェクトを設定
            cmd1.CommandText = SQL_Sentence
            ' A Nothing user is sent as an empty string, so the comparison still runs and simply
            ' matches users stored as empty.
            cmd1.Parameters.AddWithValue("@Riyousya", If(IN_利用者, ""))
            cmd1.Parameters.AddWithValue("@SeitoNo", IN_生徒番号)

            conn_Main.Open()  'DBオープン

            dr1 = cmd1.ExecuteReader

            ' The count value is converted to Integer when it is assigned to the function result.
            If dr1.HasRows = False Then
                sCount = 0
                Exit Function
            End If
            dr1.Read()
            sCount = dr1.Item("貸出中フラグのカウント")

        Catch ex As Exception
            ' On any error the message is shown and 0 is returned, so callers treat a failed count
            ' as no open loans.
            MessageBox.Show(ex.ToString & " :SerchKasidasiSassuu")

            sCount = 0
            Exit Function

        Finally
            ' Finally also runs after the Exit Function statements above, so the reader and the
            ' local connection are closed on every path.
            If Not dr1 Is Nothing Then
                dr1.Close()
            End If
            If conn_Main.State = System.Data.ConnectionState.Open Then
                conn_Main.Close()
            End If
        End Try


    End Function
    '********************************************************************************************************************
    '利用者にクラス単位の貸し出しの権限が付与されているか調べる
    '利用者と生徒番号から貸出年月日と返却予定日を取得する
    '競合チェックにも使用
    '********************************************************************************************************************
    Private Function SerchRentalPeriod()
        Dim dr3 As SqlDataReader
        Dim sGraduation As String
        Dim eGraduation As String

        ' With an empty code, or one starting with "F", nothing is checked and the function
        ' returns True.
        If Len(txt_GuestCode.Text) > 0 Then
            ' Only codes that do not start with "F" reach the overdue lookup.
            If txt_GuestCode.Text.Substring(0, 1) <> "F" Then

                Dim builder_date As String
                ' The comparison converts the text to a number, so "0" or "000" selects the
                ' class-level search. That search matches loans recorded under student number 0
                ' with the form's department, grade and class labels.
                If txt_GuestCode.Text = 0 Then  'クラス単位処理の場合
                    ' The query finds due dates earlier than today on loans still flagged 1, which
                    ' means overdue loans. Today is written as a yyyy/MM/dd literal and compared
                    ' against 返却予定日.
                    builder_date = "SELECT Ｔ＿貸出.返却予定日 "
                    builder_date &= "FROM Ｔ＿貸出 "
                    builder_date &= "WHERE Ｔ＿貸出.生徒番号 = "
                    builder_date &= 0 & " "
                    builder_date &= "And Ｔ＿貸出.学科 = @Gakka "
                    builder_date &= " And Ｔ＿貸出.学年 = "
                    builder_date &= "@Gakunen "
                    builder_date &= " And Ｔ＿貸出.クラス = @Kurasu "
                    builder_date &= "And Ｔ＿貸出.返却予定日 < '"
                    builder_date &= Format(Now, "yyyy/MM/dd")
                    builder_date &= "' And Ｔ＿貸出.貸出中フラグ = 1 "
                Else  '生徒番号を持っている時の検索
                    builder_date = "SELECT Ｔ＿貸出.返却予定日 "
                    builder_date &= "FROM Ｔ＿貸出 "
                    builder_date &= "WHERE Ｔ＿貸出.生徒番号 = "
                    builder_date &= "@SeitoNo "
                    builder_date &= "And Ｔ＿貸出.返却予定日 < '"
                    builder_date &= Format(Now, "yyyy/MM/dd")
                    builder_date &= "' And Ｔ＿貸出.貸出中フラグ = 1 "
                End If


                Dim Gakunendo As String = ""

                ' This is the same school-year window as in sCount: April 1 of the year containing
                ' today up to March 31 of the next year.
                Select Case Month(Now)
                    Case 1, 2, 3
                        sGraduation = "'" & CStr((Year((DateAdd(DateInterval.Year, -1, Now))))) & "/04/01'"  '卒業年月日から4月1日
                        eGraduation = "'" & CStr(Year(Now)) & "/03/31'"   '卒業年月日から3月31日まで
                    Case 4, 5, 6, 7, 8, 9, 10, 11, 12
                        sGraduation = "'" & CStr(Year(Now)) & "/04/01'"  '卒業年月日から4月1日
                        eGraduation = "'" & CStr(Year(Now) + 1) & "/03/31'"   '卒業年月日から3月31日まで
                End Select


                Gakunendo = " Ｔ＿貸出.貸出年月日 between '" & sGraduation & "' and '" & eGraduation & "' "

                If Gakunendo <> "" Then
                    Gakunendo = Replace(Gakunendo, "''", "'")
                End If

                builder_date &= "AND (" & Gakunendo & ") " & vbCrLf


                ' GROUP BY returns one row per distinct overdue due date. Only whether any row
                ' exists is used below.
                builder_date &= "GROUP BY Ｔ＿貸出.返却予定日"

                Try
                    SQL.CommandText = builder_date
                    ' SQL is shared by other methods, so old parameters are cleared before the
                    ' three class parameters or the single @SeitoNo are added.
                    SQL.Parameters.Clear()
                    If txt_GuestCode.Text = 0 Then
                        SQL.Parameters.AddWithValue("@Gakka", lbl_Gakka.Text)
                        SQL.Parameters.AddWithValue("@Gakunen", lbl_Gakunen.Text)
                        SQL.Parameters.AddWithValue("@Kurasu", lbl_Class.Text)
                    Else
                        SQL.Parameters.AddWithValue("@SeitoNo", txt_GuestCode.Text)
                    End If
                    If Cn Is Nothing Then
                        If Cn.State = ConnectionState.Closed Then
                            Cn.ConnectionString = m_Connection
                            SQL.Connection = Cn
                            Cn.Open()
                        End If
                    Else
                        ' When Cn is closed it is given m_Connection, bound to SQL and opened.
                        ' When it is already open, the command is only bound to it.
                        If Cn.State = ConnectionState.Closed Then
                            Cn.ConnectionString = m_Connection
                            SQL.Connection = Cn
                            Cn.Open()
                        Else
                            SQL.Connection = Cn
                        End If
                    End If

                    dr3 = SQL.ExecuteReader
                    ' The text returned by MEErrar is used twice. It is converted with CBool when
                    ' there are no overdue rows, and it is compared with "True" under flag 2.
                    Dim strMEErrar As String = MEErrar()
                    ' With no overdue rows and MEErrar text that converts to False, the check
                    ' passes at once. With no rows and "True", or with any overdue row, the flag
                    ' rules below decide.
                    If Not dr3.HasRows() AndAlso Len(strMEErrar) > 0 AndAlso CBool(strMEErrar) = False Then
                        Return True
                    End If

                    ' This branch is taken only when the code is exactly the text "0". It reads
                    ' the class-level flag, while other codes use the flag chosen by
                    ' m_strGuestType.
                    If txt_GuestCode.Text = "0" Then
                        ' A flag outside 0–3 matches no case, so control leaves the Try and
                        ' reaches the final Return True and lending is allowed.
                        Select Case m_gBaseInfo.ClassRentalPeriodFlag
                            '貸し出し期間フラグが0の場合は何もしない
                            Case 0
                                Return True
                                '貸し出し期間フラグが1の場合初期メッセージを表示
                            Case 1
                                Mssage.Text = m_LOCAL_MSG(28)
                                Chenge_Color(3)
                                Return True
                                '貸し出し期間フラグが2の場合返却中の本は借りれない
                            Case 2
                                ' Under flag 2 the result depends only on the MEErrar text.
                                ' Exactly "True" blocks lending, and anything else shows message
                                ' 28 and allows it.
                                If strMEErrar = "True" Then
                                    Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27)
                                    Chenge_Color(2)
                                    ' When lending is blocked, focus moves to txt_AllCode if it is
                                    ' shown and otherwise back to txt_GuestCode, so a new code can
                                    ' be entered.
                                    If txt_AllCode.Visible = True Then
                                        txt_AllCode.Focus()
                                    Else
                                        txt_GuestCode.Focus()
                                    End If
                                    Return False
                                Else
                                    Mssage.Text = m_LOCAL_MSG(28)
                                    Chenge_Color(3)
                                    Return True
                                End If
                                '貸し出し期間フラグが3の場合返却探し中の本はかりれないが、初期メッセージは表示する
                            Case 3
                                Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27)
                                Chenge_Color(2)
                                If txt_AllCode.Visible = True Then
                                    txt_AllCode.Focus()
                                Else
                                    txt_GuestCode.Focus()
                                End If
                                Return False
                        End Select
                    Else
                        '貸出期間フラグ設定
                        Select Case m_strGuestType
                            ' Types 0 and 1 use RentalPeriodFlag_Stu and type 2 uses
                            ' RentalPeriodFlag_Sta. Any other type matches no case and ends in
                            ' Return True.
                            Case 0, 1
                                Select Case m_gBaseInfo.gRentlPeriodFlag.RentalPeriodFlag_Stu
                                    '貸し出し期間フラグが0の場合は何もしない
                                    Case 0
                                        Return True
                                        '貸し出し期間フラグが1の場合初期メッセージを表示
                                    Case 1
                                        ' Unlike the class-level case, flag 1 here writes message
                                        ' 28 only when the message line is empty, so an earlier
                                        ' message stays visible.
                                        If Mssage.Text = "" Then
                                            Mssage.Text = m_LOCAL_MSG(28)
                                            Chenge_Color(3)
                                        End If
                                        Return True
                                        '貸し出し期間フラグが2の場合返却中の本は借りれない
                                    Case 2
                                        If strMEErrar = "True" Then
                                            Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27)
                                            Chenge_Color(2)
                                            If txt_AllCode.Visible = True Then
                                                txt_AllCode.Focus()
                                            Else
                                                txt_GuestCode.Focus()
                                            End If
                                            Return False
                                        Else
                                            Mssage.Text = m_LOCAL_MSG(28)
                                            Chenge_Color(3)
                                            Return True
                                        End If
                                        '貸し出し期間フラグが3の場合返却探し中の本はかりれないが、初期メッセージは表示する
                                    Case 3
                                        Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27)
                                        Chenge_Color(2)
                                        If txt_AllCode.Visible = True Then
                                            txt_AllCode.Focus()
                                        Else
                                            txt_GuestCode.Focus()
                                        End If
                                        Return False
                                End Select

                            Case 2
                                Select Case m_gBaseInfo.gRentlPeriodFlag.RentalPeriodFlag_Sta
                                    '貸し出し期間フラグが0の場合は何もしない
                                    Case 0
                                        Return True
                                        '貸し出し期間フラグが1の場合初期メッセージを表示
                                    Case 1
                                        If Mssage.Text = "" Then
                                            Mssage.Text = m_LOCAL_MSG(28)
                                            Chenge_Color(3)
                                        End If
                                        Return True
                                        '貸し出し期間フラグが2の場合返却中の本は借りれない
                                    Case 2
                                        If strMEErrar = "True" Then
                                            Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27)
                                            Chenge_Color(2)
                                            If txt_AllCode.Visible = True Then
                                                txt_AllCode.Focus()
                                            Else
                                                txt_GuestCode.Focus()
                                            End If
                                            Return False
                                        Else
                                            Mssage.Text = m_LOCAL_MSG(28)
                                            Chenge_Color(3)
                                            Return True
                                        End If
                                        '貸し出し期間フラグが3の場合返却探し中の本はかりれないが、初期メッセージは表示する
                                    Case 3
                                        Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27)
                                        Chenge_Color(2)
                                        If txt_AllCode.Visible = True Then
                                            txt_AllCode.Focus()
                                        Else
                                            txt_GuestCode.Focus()
                                        End If
                                        Return False
                                End Select
                        End Select

                    End If

                Catch Exp As Exception
                    ' Errors are appended with a timestamp to SPJr_ERR.txt in the startup folder,
                    ' written in the system default encoding. False is then returned, so a failed
                    ' lookup blocks lending.
                    Dim strMsg As String = vbCrLf & vbCrLf & Now & ":" & Exp.ToString & " :SerchKasidasikikan"
                    Dim stw As System.IO.StreamWriter
                    stw = New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
                    stw.Write(strMsg)
                    stw.Close()

                    If dr3 Is Nothing = False Then
                        dr3.Close()
                    End If

                    If Cn.State = ConnectionState.Open Then
                        Cn.Close()
                    End If
                    Return False
                Finally
                    ' Finally runs after every Return in the Try as well, so the reader and Cn are
                    ' closed whichever rule decided the result.
                    If dr3 Is Nothing = False Then
                        dr3.Close()
                    End If

                    If Cn.State = ConnectionState.Open Then
                        Cn.Close()
                    End If
                End Try
            End If
        End If
        '利用者がなければ、調べる貸出はない(クラス貸出の F6 もここを通る)
        Return True
    End Function
    '********************************************************************************************************************
    '説明：返却処理中の一覧表示し、返却処理を行う。
    '********************************************************************************************************************
    Private Function DataSetHenkyaku(ByVal BookNo As Double)
        ' This single space separates the parts of the overdue message built below.
        Dim constr As String = " "

        ' Create the DataSet.
        Dim dstData As New DataSet("返却中")

        Dim strKikan As String

        Dim intKikan As Integer
        Dim intKikanFlg As Integer


        ' The shared Cn is opened here so that the UPDATE below runs on an open connection.
        If Cn.State = ConnectionState.Closed Then 'DBコネクション開っぱなし対応
            Cn.ConnectionString = m_Connection     ' 接続文字列
            SQL.Connection = Cn
            Cn.Open()
        End If


        ' When PeriodError gives a nonzero result for the book, the return is flagged as late. The
        ' same call is repeated to keep its value as the day count, and Return_D supplies the date
        ' text. For example, date text D and a result of 3 produce message 30 followed by " D
        ' +3日".
        If m_clsResql.PeriodError(BookNo, m_Connection) Then
            intKikanFlg = 1
            intKikan = m_clsResql.PeriodError(BookNo, m_Connection)
            strKikan = m_clsResql.Return_D(BookNo)
        Else
            intKikanFlg = 0
        End If

        Try
            Dim constr_h As String
            ' Rows for this registration number that are still flagged 1 get the flag cleared and
            ' the return date set to Nitiji_K. Fill runs the UPDATE, and because it returns no
            ' result set, no rows are added to dstData.
            constr_h = "UPDATE Ｔ＿貸出 SET Ｔ＿貸出.貸出中フラグ = 0, Ｔ＿貸出.返却年月日 = '" & Nitiji_K & "' "
            constr_h &= "WHERE Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.登録番号=" & BookNo   '更新文字列作成
            ' Fill the DataSet.
            Dim myDBcomm2 As New SqlDataAdapter(constr_h, Cn)       ' Declarations
            myDBcomm2.Fill(dstData, "返却中")       ' Create the DataSet and add the DataTable.

            ' Cn is reopened if it was closed before the screen updates below. Finally closes it
            ' again at the end.
            If Cn.State = ConnectionState.Closed Then 'DBコネクション開っぱなし対応
                Cn.ConnectionString = m_Connection     ' 接続文字列
                SQL.Connection = Cn
                Cn.Open()
            End If

            If Flg_Cancel = 1 Then
                btu_Torikesi.Enabled = True
            End If
            '個人情報保護運用
            If m_gBaseInfo.Information_Protect = True Then
                Label1.Text = "********"
                lbl_siryoumei.Text = "***************"
                Label2.Text = "さんが"
                m_strBeforeSimei = "********"
            Else
                ' The class-loan marker is copied as it is, so the previous-name field shows the
                ' marker rather than a student name.
                If txt_Simei.Text = "*クラス貸出*" Then
                    Label1.Text = "*クラス貸出*"
                    m_strBeforeSimei = "*クラス貸出*"
                Else
                    Label1.Text = txt_Simei.Text
                    m_strBeforeSimei = txt_Simei.Text
                    m_strBeforeSimei = Label1.Text
                End If
                Label2.Text = "さんが"
                lbl_siryoumei.Text = lbl_BookName.Text
            End If
            ' The overdue message is shown only when the lateness check above flagged the return.
            ' The action label is set in both cases.
            If intKikanFlg = 0 Then
                lbl_action.Text = m_LOCAL_MSG(12)
            Else
                Mssage.Text = ""
                Mssage.Text = m_LOCAL_MSG(30) & constr & strKikan & constr & "+" & intKikan & "日"
                Chenge_Color(3)

                lbl_action.Text = m_LOCAL_MSG(12)
            End If

            ' The book fields are cleared so the next scanned book starts from an empty entry.
            txt_BooksCode.Text = ""
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""

            ' These fields record the guest code, return date and process of this return.
            m_strBeforeGuest = txt_GuestCode.Text
            m_strBeforeSyoribi = Nitiji_K
            m_strBeforeSyori = lbl_Proc.Text


            ' The returned-count box is refreshed and formatted with thousands separators; for
            ' example, 1234 becomes "1,234".
            txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")

            'フォーカス設定
            If txt_AllCode.Visible = True Then
                txt_AllCode.Focus()
            Else
                txt_BooksCode.Focus()
            End If

        Catch ex As Exception
            ' Only the failure path assigns the return value, which is False, after logging to
            ' SPJr_ERR.txt and showing the error.
            Dim strMsg As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :DataSetHenkyaku"
            Dim stw As System.IO.StreamWriter
            stw = New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            stw.Write(strMsg)
            stw.Close()
            MessageBox.Show(ex.ToString & " :DataSetHenkyaku")

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            DataSetHenkyaku = False
            Exit Function
        Finally
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

    End Function
    '********************************************************************************************************************
    '説明：自動返却を行う。
    '********************************************************************************************************************
    Private Function DataSetJidouHenkyaku(ByVal BookNo As Double)
        Dim constr_h As String
        ' The automatic return uses its own connection, so the shared Cn is never touched. Fill
        ' opens conn_Sub for the UPDATE and closes it again because it started closed.
        Dim conn_Sub As New SqlConnection
        conn_Sub.ConnectionString = MC.Str.GetServerConnection()

        ' Create the DataSet.
        Dim dstData As New DataSet("返却中")

        ' The return date here is today as yyyy/MM/dd rather than Nitiji_K. This path has no
        ' overdue check, no screen labels and no Try, so an error goes straight to the caller.
        constr_h = "UPDATE Ｔ＿貸出 SET Ｔ＿貸出.貸出中フラグ = 0, Ｔ＿貸出.返却年月日 = '" & Format(Now, "yyyy/MM/dd") & "' "
        constr_h &= "WHERE Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.登録番号=" & BookNo

        ' Fill the DataSet.
        Dim myDBcomm2 As New SqlDataAdapter(constr_h, conn_Sub)
        myDBcomm2.Fill(dstData, "返却中")        ' Create the DataSet and add the DataTable.
        conn_Sub.Close()

        If Flg_Cancel = 1 Then
            btu_Torikesi.Enabled = True
        End If

        m_strBeforeGuest = txt_GuestCode.Text
        m_strBeforeSyoribi = Format(Now, "yyyy/MM/dd")
        ' Unlike the manual return, this path also records the book number.
        m_strBeforeBookNo = txt_BooksCode.Text
        m_strBeforeSyori = lbl_Proc.Text

        txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")

    End Function

    '********************************************************************************************************************
    '説明：登録番号から利用者に属する生徒番号を取得する。
    '********************************************************************************************************************
    Private Function GetRiyouysa(ByVal BookNo As Double)
        Dim conn_sub As New SqlConnection       'データベース接続オブジェクト

        Dim dr As SqlDataReader


        Dim SQL_Sentence As String

        ' Grouping with HAVING on the registration number and flag 1 limits the result to open
        ' loans of this book. If more than one borrower row matches, only the first row read is
        ' used.
        SQL_Sentence = "SELECT Ｔ＿貸出.生徒番号, Ｔ＿貸出.学科, Ｔ＿貸出.学年,  Ｔ＿貸出.クラス "
        SQL_Sentence += "FROM Ｔ＿貸出 "

        SQL_Sentence += "GROUP BY Ｔ＿貸出.登録番号, Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出中フラグ, Ｔ＿貸出.学科, Ｔ＿貸出.学年, Ｔ＿貸出.クラス "
        ' BookNo is written into the SQL as its numeric text; for example, 12345 becomes
        ' 登録番号=12345.
        SQL_Sentence += "HAVING Ｔ＿貸出.登録番号=" & BookNo & " AND Ｔ＿貸出.貸出中フラグ=1"

        Try
            SQL.CommandText = SQL_Sentence

            If Cn.State = ConnectionState.Closed Then 'DBコネクション開っぱなし対応
                Cn.ConnectionString = m_Connection     ' 接続文字列
                SQL.Connection = Cn
                Cn.Open()
            End If

            dr = SQL.ExecuteReader

            ' When the book has no open loan, the result is False, and Finally still closes the
            ' reader and Cn.
            If dr.HasRows = False Then
                GetRiyouysa = False
                Exit Function
            End If
            dr.Read()
            '貸出者が先生の場合
            If CStr(dr.Item("生徒番号")) = 0 Then
                lbl_Gakka.Text = dr.Item("学科")
                lbl_Gakunen.Text = dr.Item("学年")
                lbl_Class.Text = dr.Item("クラス")
                m_strBeforeGakka = lbl_Gakka.Text
                m_strBeforeGakunen = lbl_Gakunen.Text
                m_strBeforeClass = lbl_Class.Text
            End If
            ' The guest code is set in both cases, so a class-level loan leaves "0" in
            ' txt_GuestCode.
            txt_GuestCode.Text = dr.Item("生徒番号")
            m_strBeforeGuest = txt_GuestCode.Text
            GetRiyouysa = True

        Catch Exp As Exception
            Dim strMsg As String = vbCrLf & vbCrLf & Now & ":" & Exp.ToString & " :GetRiyouysa"
            Dim stw As System.IO.StreamWriter
            stw = New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            stw.Write(strMsg)
            stw.Close()
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Return False
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function

    '********************************************************************************************************************
    '処理名：過年度貸出検索
    '
    '処理説明：登録番号から過年度の貸出中の生徒や先生を抽出する
    '
    '戻り値：貸出中データがあればTrue
    '
    '備考：
    '********************************************************************************************************************
    Private Function Henkyaku_K(ByVal BookNo As Double)

        Dim dr2 As SqlDataReader

        Dim SQL_Sentence As String

        SQL_Sentence = "SELECT "
        SQL_Sentence += "* "
        SQL_Sentence += "FROM Ｔ＿貸出 "
        SQL_Sentence += "WHERE 登録番号=" & BookNo & " "
        SQL_Sentence += "AND 貸出中フラグ=1"

        Try
            ' This lookup reads the past-year database through Cn2, and SQL2 is recreated from Cn2
            ' on each call.
            Cn2.ConnectionString = m_Connection_Kanendo ' 接続文字列
            SQL2 = Cn2.CreateCommand
            SQL2.CommandText = SQL_Sentence

            Cn2.Open()

            dr2 = SQL2.ExecuteReader

            If dr2.HasRows = False Then
                Henkyaku_K = False
                Exit Function
            End If

            dr2.Read()
            '貸出者が先生の場合
            If CStr(dr2.Item("生徒番号")) = 0 Then
                lbl_Gakunen.Text = dr2.Item("学年")
                lbl_Class.Text = dr2.Item("クラス")
            Else

                txt_GuestCode.Text = dr2.Item("生徒番号")
                txt_Simei.Text = IIf(IsDBNull(dr2.Item("生徒氏名")), "", dr2.Item("生徒氏名"))
                lbl_BookName.Text = IIf(IsDBNull(dr2.Item("書名")), "", dr2.Item("書名"))
            End If

            ' True is returned once any open loan row was read, whichever of the two branches
            ' filled the form.
            Henkyaku_K = True


        Catch Exp As Exception
            Dim strMsg As String = vbCrLf & vbCrLf & Now & ":" & Exp.ToString & " :Henkyaku_K"
            Dim stw As System.IO.StreamWriter
            stw = New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            stw.Write(strMsg)
            stw.Close()
            If dr2 Is Nothing = False Then
                dr2.Close()
            End If
            If Cn2.State = ConnectionState.Open Then
                Cn2.Close()
            End If
            Return False
        Finally
            If dr2 Is Nothing = False Then
                dr2.Close()
            End If
            If Cn2.State = ConnectionState.Open Then
                Cn2.Close()
            End If
        End Try


    End Function

    '********************************************************************************************************************
    '処理名：半角検索関数
    '
    '処理説明：文字列に半角文字があるかを検索する
    '
    '戻り値：すべて半角ならTrue
    '
    '備考：
    '********************************************************************************************************************
    Private Function IsHalf(ByVal Value As String) As Boolean
        Dim Chk As Boolean
        Dim i As Long
        Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
        Dim TestStr As String

        ' An empty string skips the loop and returns the default False.
        If Len(Value) <> 0 Then

            ' Mid is 1-based, so the loop runs from 1 to Len.
            For i = 1 To Len(Value)
                TestStr = Mid(Value, CInt(i), 1)
                ' Each character is measured in Shift_JIS bytes, and the first 2-byte character
                ' returns False. For example, "ABC" returns True and "Aア" returns False, while
                ' half-width katakana counts as 1 byte. Characters outside Shift_JIS are encoded
                ' with the encoding's replacement fallback, so they are measured by the width of
                ' that replacement.
                If sjisEnc.GetByteCount(TestStr) = 2 Then
                    Chk = False
                    Return Chk
                End If
            Next i
            Chk = True
        End If
        Return Chk

    End Function
    '********************************************************************************************************************
    '処理名：全角検索関数
    '
    '処理説明：文字列に全角文字があるかを検索する
    '
    '戻り値：すべて全角ならTrue
    '
    '備考：
    '********************************************************************************************************************
    Private Function IsFull(ByVal Value As String) As Boolean
        Dim Chk As Boolean
        Dim i As Long
        Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
        Dim TestStr As String

        ' An empty string returns False here as well.
        If Len(Value) <> 0 Then

            For i = 1 To Len(Value)
                TestStr = Mid(Value, CInt(i), 1)
                ' This mirrors IsHalf: the first 1-byte character returns False. For example, "ＡＢ"
                ' returns True and "Ａ1" returns False.
                If sjisEnc.GetByteCount(TestStr) = 1 Then
                    Chk = False
                    Return Chk
                End If
            Next i
            Chk = True
        End If
        Return Chk

    End Function

End Class
