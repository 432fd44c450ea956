' Handles the return side of a book-lending form: fiscal-year checks on a book's open loan, a
' class loan listing, marking a loan returned and deleting it, screen colours and message styles,
' and focus and timer handling for the barcode boxes. HenkyakuDate and Henkyakus use the form's
' shared Cn and SQL on m_Connection. M_KClass, MEErrar and the delete in Kanendo_Henkyaku use
' m_Connection_Kanendo. M_H updates through MC.Str.GetServerConnection. Kanendo_Henkyaku calls M_H
' first and deletes only after it succeeds. Each data method appends exceptions to SPJr_ERR.txt in
' the startup folder and closes what it opened. The GotFocus handlers arm Timer_Clear, whose tick
' resets the screen and refocuses the barcode box for the current mode.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient

Imports main.MC.Utility
Imports main.MC.GetFile

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 返却対象図書の貸出中レコードの貸出日が、今年度の期間内であれば
    ''' True,そうでなければFalse
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function HenkyakuDate() As Boolean
        ' Starts as False, so an exception before the reader is checked makes the function report
        ' False.
        Dim RetFlg As Boolean
        Dim SQLcmd As String
        Dim S_Date As String
        Dim E_Date As String

        Dim DR As SqlClient.SqlDataReader

        ' Looks for the book joined to a loan still marked out (flag 1) for the number in
        ' m_strBeforeBookNo; the fiscal-year condition is appended below.
        SQLcmd = "SELECT Ｔ＿図書.登録番号 "
        SQLcmd &= "FROM Ｔ＿図書 INNER JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        SQLcmd &= "WHERE Ｔ＿貸出.貸出中フラグ=1 "
        SQLcmd &= "AND Ｔ＿図書.登録番号= @BookNo"

        '----------------------------
        '_年度期間条件
        Dim EndFlag = ""

        ' The range runs April to March. In months 1 to 3 of year Y it is Y-1/04/01 to Y/03/31. In
        ' months 4 to 12 it is Y/04/01 to Y+1/03/31.
        Select Case VB.Month(Now)

            Case Is = 1, 2, 3     '1月、2月、3月の場合、前年4月1日から今年3月31日まで

                S_Date = "'" & VB.Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"
                E_Date = "'" & VB.Year(Now) & "/03/31'"

            Case Is = 4, 5, 6, 7, 8, 9, 10, 11, 12

                S_Date = "'" & VB.Year(Now) & "/04/01'"
                E_Date = "'" & VB.Year(Now) + 1 & "/03/31'"

        End Select

        ' S_Date and E_Date already carry their own single quotes, so wrapping them again gives
        ' doubled quotes such as ''Y/04/01''; the Replace below folds each pair into one, leaving
        ' a normal quoted date literal.
        EndFlag = " Ｔ＿貸出.貸出年月日 between '" & S_Date & "' and '" & E_Date & "' "

        '_二重の引用符を一つにする
        If EndFlag <> "" Then
            EndFlag = Replace(EndFlag, "''", "'")
        End If

        ' The loan date must fall in the current range, so a book still out from an earlier year
        ' yields no row and the result is False.
        SQLcmd &= " AND (" & EndFlag & ") " & vbCrLf
        '----------------------------

        '_ＳＱＬコマンドプロンプトのセット
        Try
            SQL.CommandText = SQLcmd
            SQL.Parameters.Clear()
            ' SQL is shared by the form, so its parameter list is emptied before @BookNo is added.
            SQL.Parameters.AddWithValue("@BookNo", m_strBeforeBookNo)


            '_コネクションのオープン
            If Cn.State = ConnectionState.Closed Then

                ' The connection string and command binding are set only when Cn is closed; an
                ' open Cn is reused with the connection SQL was already bound to.
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()

            End If

            DR = SQL.ExecuteReader()


            ' Only whether a matching row exists matters; the Read below does not use the value.
            If DR.HasRows = False Then
                RetFlg = False
            Else
                DR.Read()
                RetFlg = True
            End If

        Catch ex As Exception
            ' The error is appended with the time and method name, and RetFlg keeps its initial
            ' False.
            Dim Msgs As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :" & "HenkyakuDate"
            Dim stw As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            stw.Write(Msgs)
            stw.Close()

            '_データリーダークローズ
            If Not DR Is Nothing Then
                DR.Close()
            End If

            '_コネクションのクローズ
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        Finally
            '_データリーダークローズ
            If Not DR Is Nothing Then
                ' Finally repeats the closing done in Catch; a reader may be closed again, and the
                ' State test skips a connection that is already closed.
                DR.Close()
            End If

            '_コネクションのクローズ
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            ' Leaves the shared command without @BookNo for the next caller.
            SQL.Parameters.Clear()
        End Try

        HenkyakuDate = RetFlg
    End Function
    ''' <summary>
    '''    返却対象貸出中図書の貸出日が
    '''    今年度の期間内か否か判定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Henkyakus() As String
        ' Receives Boolean values, which VB converts to the strings "True" or "False"; if an
        ' exception comes first it stays Nothing and the function returns Nothing.
        Dim RetStr As String
        Dim SQLcmd As String
        Dim S_Date As String
        Dim E_Date As String

        Dim DR As SqlClient.SqlDataReader

        ' Same query and fiscal-year range as HenkyakuDate for the number in m_strBeforeBookNo;
        ' only the result type differs.
        SQLcmd = "SELECT Ｔ＿図書.登録番号 "
        SQLcmd &= "FROM Ｔ＿図書 INNER JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        SQLcmd &= "WHERE Ｔ＿貸出.貸出中フラグ=1 "
        SQLcmd &= "AND Ｔ＿図書.登録番号= @BookNo"

        '----------------------------
        '_年度期間条件
        Dim EndFlag = ""

        Select Case VB.Month(Now)

            Case Is = 1, 2, 3     '1月、2月、3月の場合、前年4月1日から今年3月31日まで

                S_Date = "'" & VB.Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"
                E_Date = "'" & VB.Year(Now) & "/03/31'"

            Case Is = 4, 5, 6, 7, 8, 9, 10, 11, 12

                S_Date = "'" & VB.Year(Now) & "/04/01'"
                E_Date = "'" & VB.Year(Now) + 1 & "/03/31'"

        End Select

        EndFlag = " Ｔ＿貸出.貸出年月日 between '" & S_Date & "' and '" & E_Date & "' "

        '_二重の引用符を一つにする
        If EndFlag <> "" Then
            EndFlag = Replace(EndFlag, "''", "'")
        End If

        SQLcmd &= " AND (" & EndFlag & ") " & vbCrLf
        '----------------------------

        '_ＳＱＬコマンドプロンプトのセット
        Try
            SQL.CommandText = SQLcmd
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BookNo", m_strBeforeBookNo)


            '_コネクションのオープン
            If Cn.State = ConnectionState.Closed Then

                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()

            End If

            DR = SQL.ExecuteReader()


            If DR.HasRows = False Then

                RetStr = False
            Else
                DR.Read()
                RetStr = True
            End If

        Catch ex As Exception
            ' Logged with the method name. The reader and Cn are then closed in both Catch and
            ' Finally, as in HenkyakuDate.
            Dim Msgs As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :" & "Henkyakus"
            Dim stw As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            stw.Write(Msgs)
            stw.Close()

            '_データリーダークローズ
            If Not DR Is Nothing Then
                DR.Close()
            End If

            '_コネクションのクローズ
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        Finally
            '_データリーダークローズ
            If Not DR Is Nothing Then
                DR.Close()
            End If

            '_コネクションのクローズ
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            SQL.Parameters.Clear()
        End Try

        Henkyakus = RetStr
    End Function

    ''' <summary>
    ''' Form背景色変更処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Color_Chenge()
        ' The mode is read from the lbl_Proc caption and compared with localized messages 10 and
        ' 11; any other caption leaves all colours unchanged.
        Select Case lbl_Proc.Text
            Case m_LOCAL_MSG(10)         ' 個人貸出
                ' While the name box shows the class-lending marker, this branch sets nothing, and
                ' the previous colours stay.
                If txt_Simei.Text = "*クラス貸出*" Then                             ' クラス貸出中
                Else
                    ' A pale blue form with a blue, white-text mode label.
                    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(255, Byte), Integer))
                    Me.lbl_Proc.BackColor = System.Drawing.Color.Blue
                    Me.lbl_Proc.ForeColor = System.Drawing.Color.White
                End If
            Case m_LOCAL_MSG(11)         ' 返却処理
                ' With Cls = 1 only the form background turns grey through Color_Chenge_Class;
                ' lbl_Proc keeps whatever colours it had.
                If Cls = 1 Then                                     ' クラス使用設定有？
                    Color_Chenge_Class()                                ' 色設定
                Else
                    ' Otherwise a pale red form with a red, white-text mode label.
                    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
                    Me.lbl_Proc.BackColor = System.Drawing.Color.Red
                    Me.lbl_Proc.ForeColor = System.Drawing.Color.White
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Form背景色変更(クラス設定時)
    ''' </summary>
    Private Sub Color_Chenge_Class()
        ' Changes only the form background, to a neutral grey (224,224,224).
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    End Sub

    ''' <summary>
    ''' 表示画面上へのメッセージの表示色及びフォントを変更するサブルーチン
    ''' </summary>
    ''' <param name="non">変更色指定数値</param>
    ''' <remarks></remarks>
    Private Sub Chenge_Color(ByVal non As Integer)
        ' Style 1 is the plain black text on a transparent background in a 15.75 pt Mincho font.
        ' Styles 2, 3 and 4 are red banners in a larger Gothic font. Styles 2 and 3 also play a
        ' sound from the Wave folder under the startup path. Any other value changes nothing.
        Select Case non
            Case 1
                Me.Mssage.BackColor = System.Drawing.Color.Transparent
                Me.Mssage.Font = New System.Drawing.Font("ＭＳ 明朝", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                Me.Mssage.ForeColor = System.Drawing.Color.Black
            Case 2
                Me.Mssage.BackColor = System.Drawing.Color.Red
                Me.Mssage.Font = New System.Drawing.Font("ＭＳ ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                Me.Mssage.ForeColor = System.Drawing.Color.Black

                ' Styles 2 and 3 differ only in the file played; style 4 is silent and uses a
                ' slightly larger font.
                PlaySound(Application.StartupPath & "\Wave\SpWave.WAV", 0, 1)
            Case 3
                Me.Mssage.BackColor = System.Drawing.Color.Red
                Me.Mssage.Font = New System.Drawing.Font("ＭＳ ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                Me.Mssage.ForeColor = System.Drawing.Color.Black

                PlaySound(Application.StartupPath & "\Wave\SpWave3.WAV", 0, 1)
            Case 4
                Me.Mssage.BackColor = System.Drawing.Color.Red
                Me.Mssage.Font = New System.Drawing.Font("ＭＳ ゴシック", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                Me.Mssage.ForeColor = System.Drawing.Color.Black
        End Select
    End Sub
    ''' <summary>
    ''' クラス履歴記憶項目にレコードデータを登録するプロシジャー処理
    ''' </summary>
    ''' <param name="IN_Gakka">学科</param>
    ''' <param name="IN_Gakunen">学年</param>
    ''' <param name="IN_Class">クラス</param>
    ''' <remarks></remarks>
    Private Function M_KClass(ByVal IN_Gakka As String, _
                                ByVal IN_Gakunen As String, _
                                ByVal IN_Class As String)
        Dim SQLcmd As String
        Dim DR As SqlClient.SqlDataReader
        ' A local connection and command shadow the form's Cn and SQL, so this listing leaves
        ' their state alone.
        Dim Cn As SqlClient.SqlConnection
        Dim SQL As SqlClient.SqlCommand

        Cn = New SqlClient.SqlConnection
        SQL = New SqlClient.SqlCommand

        ' Old rows are dropped on every call, so the table holds only this query's result.
        m_tblRental_Kanendo.Rows.Clear()

        '_ レコード群を格納する表・Teble クラス
        If m_tblRental_Kanendo.Columns.Count = 0 Then
            m_tblRental_Kanendo.Clear()
            m_tblRental_Kanendo.Columns.Clear()
            m_tblRental_Kanendo.Columns.Add(New DataColumn("書名", GetType(String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("請求番号", GetType(String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("延長", GetType(String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("取消", GetType(String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))     ' 禁帯出項目

        End If
        ' Selects eight values for the ten columns: the loan-flag column gets the constant '×',
        ' 状況_LONG is 0, and the two image columns are filled in code.
        SQLcmd = "SELECT "

        '_情報保護の場合は、書名は非表示
        If m_gBaseInfo.Information_Protect = True Then
            ' With information protection on, every title is masked.
            SQLcmd &= "'**************' AS 書名, "
        Else
            SQLcmd &= "ISNULL(Ｔ＿貸出.書名,'')AS 書名, "
        End If

        SQLcmd &= "Ｔ＿貸出.登録番号, "
        SQLcmd &= "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "
        SQLcmd &= "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "
        SQLcmd &= "'×' AS 貸出フラグ, "
        SQLcmd &= "ISNULL(Ｔ＿貸出.返却年月日,'') AS 返却日 , "
        SQLcmd &= "ISNULL(Ｔ＿貸出.請求番号,'')AS 請求番号, "
        SQLcmd &= "0 AS 状況_LONG "
        SQLcmd &= "FROM Ｔ＿貸出 "
        ' Only rows with student number 0 are read; they are keyed by department, grade and class
        ' rather than by a student.
        SQLcmd &= "WHERE Ｔ＿貸出.生徒番号=0 "

        ' An empty department is matched as a single space written into the text, so no @Gakka
        ' parameter is added.
        If IN_Gakka = "" Then
            SQLcmd &= "AND Ｔ＿貸出.学科=' ' "
        Else
            SQLcmd &= "AND Ｔ＿貸出.学科=@Gakka "
            SQL.Parameters.AddWithValue("@Gakka", IN_Gakka)
        End If

        SQLcmd &= "AND Ｔ＿貸出.学年=@Gakunen "
        SQLcmd &= "AND Ｔ＿貸出.クラス=@Class "
        SQL.Parameters.AddWithValue("@Gakunen", IN_Gakunen)
        SQL.Parameters.AddWithValue("@Class", IN_Class)

        ' With display setting 0 or 1, only loans still out and due before today are listed. Dates
        ' compare as yyyy/MM/dd text, so a due date of Y/03/09 sorts before a today of Y/03/10.
        ' Other settings list every loan for the class.
        If m_gBaseInfo.RentalResultsIndication = 0 Or m_gBaseInfo.RentalResultsIndication = 1 Then
            SQLcmd &= "AND Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' "
        End If

        Try
            Cn.ConnectionString = m_Connection_Kanendo
            SQL.Connection = Cn
            SQL.CommandText = SQLcmd
            ' Opened against m_Connection_Kanendo, not the form's m_Connection.
            Cn.Open()

            '_ＳＱＬコマンドプロンプトのセット
            DR = SQL.ExecuteReader()

            Do While DR.Read()

                ' A null request number becomes an empty string; otherwise it is copied as text.
                ' Both branches put ImagePath & en.jpg and tori.jpg into the 延長 and 取消 columns.
                If DR.Item("請求番号") Is DBNull.Value Then
                    With m_tblRental_Kanendo.Rows
                        .Add(CStr(DR.Item("書名")), CDbl(DR.Item("登録番号")), CStr(DR.Item("貸出年月日")), _
                            CStr(DR.Item("返却予定日")), CStr(DR.Item("貸出フラグ")), CStr(DR.Item("返却日")), _
                            "", ImagePath & "en.jpg", ImagePath & "tori.jpg", DR.Item("状況_LONG"))
                        ' 延長・・ImageName* "en.jpg"
                        ' 取消・・ImageName* "tori.jpg"
                    End With
                Else
                    With m_tblRental_Kanendo.Rows
                        .Add(CStr(DR.Item("書名")), CDbl(DR.Item("登録番号")), CStr(DR.Item("貸出年月日")), _
                            CStr(DR.Item("返却予定日")), CStr(DR.Item("貸出フラグ")), CStr(DR.Item("返却日")), _
                            CStr(DR.Item("請求番号")), ImagePath & "en.jpg", ImagePath & "tori.jpg", DR.Item("状況_LONG"))
                        ' 延長・・ImageName* "en.jpg"
                        ' 取消・・ImageName* "tori.jpg"
                    End With
                End If
                ' Accepting after each row marks it Unchanged, so the table reports no pending
                ' additions.
                m_tblRental_Kanendo.AcceptChanges()

            Loop
            ' True once all rows are loaded, including when no row matched.
            Return True
        Catch ex As Exception
            ' On error the table keeps any rows read so far and the result is False.
            Dim Msgs As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :" & "M_KClass"
            Dim stw As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            stw.Write(Msgs)
            stw.Close()

            '_データリーダークローズ
            If Not DR Is Nothing Then
                DR.Close()
            End If

            '_コネクションのクローズ
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            Return False
        Finally
            '_データリーダークローズ
            If Not DR Is Nothing Then
                DR.Close()
            End If

            '_コネクションのクローズ
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' 借りている図書の中で返却予定日が今日より過去の日付がある場合Trueを返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MEErrar() As Boolean
        ' Uses the form-level Cn2 and SQL2 rather than the Cn and SQL pair.
        Dim SQLcmd2 As String
        Dim DR2 As SqlClient.SqlDataReader

        ' A guest code of 0 looks up overdue loans by the department, grade and class labels for
        ' student number 0. Any other code looks them up by that student number.
        If txt_GuestCode.Text = 0 Then
            SQLcmd2 = "SELECT Ｔ＿貸出.返却予定日 "
            SQLcmd2 &= "FROM Ｔ＿貸出 "
            SQLcmd2 &= "WHERE Ｔ＿貸出.生徒番号 = " & CStr(0) & " "
            SQLcmd2 &= "And Ｔ＿貸出.学科 = @Gakka "
            SQLcmd2 &= " And Ｔ＿貸出.学年 = @Gakunen "
            SQLcmd2 &= " And Ｔ＿貸出.クラス = @Class "
            ' Overdue means still out (flag 1) with a due date before today as yyyy/MM/dd text.
            ' Grouping gives one row per distinct due date, and only whether any row exists is
            ' used.
            SQLcmd2 &= "And Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' And Ｔ＿貸出.貸出中フラグ = 1 "
            SQLcmd2 &= "GROUP BY Ｔ＿貸出.返却予定日"
        Else
            SQLcmd2 = "SELECT Ｔ＿貸出.返却予定日 "
            SQLcmd2 &= "FROM Ｔ＿貸出 "
            SQLcmd2 &= "WHERE Ｔ＿貸出.生徒番号 = @GuestCode "
            SQLcmd2 &= "And Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' And Ｔ＿貸出.貸出中フラグ = 1 "
            SQLcmd2 &= "GROUP BY Ｔ＿貸出.返却予定日"
        End If

        Try
            Cn2.ConnectionString = m_Connection_Kanendo
            ' A fresh command is created from Cn2 on each call, so parameters from earlier calls
            ' do not carry over.
            SQL2 = Cn2.CreateCommand
            SQL2.CommandText = SQLcmd2
            SQL2.Parameters.AddWithValue("@Gakka", lbl_Gakka.Text)
            SQL2.Parameters.AddWithValue("@Gakunen", lbl_Gakunen.Text)
            SQL2.Parameters.AddWithValue("@Class", lbl_Class.Text)
            SQL2.Parameters.AddWithValue("@GuestCode", txt_GuestCode.Text)


            '_コネクションのオープン
            Cn2.Open()
            DR2 = SQL2.ExecuteReader()

            ' True when at least one overdue due date exists.
            If DR2.HasRows = False Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            ' Logged without a method name. The caller gets False, the same result as having no
            ' overdue loans.
            Dim Msgs As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :"
            Dim stw As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            stw.Write(Msgs)
            stw.Close()
            Return False
        Finally

            '_データリーダークローズ
            If Not DR2 Is Nothing Then
                ' This Finally runs after the Return inside Try, so the reader and Cn2 are closed
                ' before the caller gets the result.
                DR2.Close()
            End If

            '_コネクションのクローズ
            If Cn2.State = ConnectionState.Open Then
                Cn2.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' 指定されたフォルダ内に存在する全てのファイルを処理対象リストに格納する
    ''' </summary>
    ''' <param name="folder"></param>
    ''' <param name="searchPattern"></param>
    ''' <param name="files"></param>
    ''' <remarks></remarks>
    Private Sub GetAllFiles(ByVal folder As String, ByVal searchPattern As String, ByRef files As ArrayList)
        Dim aFolder As String

        '指定されたフォルダにあるすべてのファイルを処理対象とする。
        Dim fs As String() = System.IO.Directory.GetFiles(folder, searchPattern)
        ' Files in this folder are added before its subfolders are searched, giving a depth-first
        ' order. The list is appended to, so the caller must pass an existing ArrayList.
        files.AddRange(fs)

        'サブフォルダにも進む
        Dim ds As String() = System.IO.Directory.GetDirectories(folder)

        For Each aFolder In ds
            ' Recurses into every subfolder. Nothing here catches exceptions, so an unreadable
            ' folder raises to the caller.
            GetAllFiles(aFolder, searchPattern, files)
        Next
    End Sub
    ''' <summary>
    ''' 過年度データベースのテーブル処理 Ｔ＿貸出
    ''' 指定された登録番号のレコードを過年度データベースから消去する
    ''' </summary>
    ''' <param name="BookNo">返却図書の登録番号数値</param>
    ''' <param name="NextKasidasi_FLG">貸出処理へ移行フラグ</param>
    ''' <remarks></remarks>
    Private Function Kanendo_Henkyaku(ByVal BookNo As Double, _
                                        Optional ByVal NextKasidasi_FLG As Boolean = False) As Boolean

        '_変数宣言
        Dim SQLcmd As String
        ' A local connection and command, separate from the form's Cn and SQL.
        Dim Cn As New SqlClient.SqlConnection
        Dim SQL As New SqlClient.SqlCommand

        TC = 1                              ' TimerReset(タイマー有効、リセット)

        ' The loan is first marked returned through MC.Str.GetServerConnection, then every row for
        ' this book number is deleted through m_Connection_Kanendo. M_H logs its own errors and
        ' does not return True, and then nothing is deleted.
        If Not CBool(M_H(BookNo, MC.Str.GetServerConnection)) Then Return False

        ' The default for the delete path. It stays False if the delete or the screen update
        ' throws.
        Kanendo_Henkyaku = False

        '_返却処理
        Try
            '_ＳＱＬ文の設定 
            SQLcmd = "DELETE "
            SQLcmd &= "FROM Ｔ＿貸出 "
            ' The Double is concatenated directly into the text; for example, 1234 gives "登録番号=
            ' 1234".
            SQLcmd &= "WHERE Ｔ＿貸出.登録番号= " & BookNo

            Cn.ConnectionString = m_Connection_Kanendo
            SQL.Connection = Cn

            '_コネクションのオープン
            Cn.Open()

            '_ＳＱＬコマンドプロンプトのセット
            SQL.CommandText = SQLcmd

            '_SQL文の実行
            SQL.ExecuteNonQuery()

            '_表示画面に処理状況のセット
            If m_gBaseInfo.Information_Protect = False Then
                ' The labels show who returned which book, masked with asterisks when information
                ' protection is on.
                Label1.Text = txt_Simei.Text                         ' 生徒表示名*
                lbl_siryoumei.Text = lbl_BookName.Text
            Else
                Label1.Text = "**************"                         ' 生徒名非表示
                lbl_siryoumei.Text = "**************"
            End If
            Label2.Text = "さんが"
            lbl_action.Text = m_LOCAL_MSG(12)                          ' 返却処理*

            If lbl_Proc.Text = m_LOCAL_MSG(11) Then                    ' 返却処理?
                ' In return mode the book code box is also emptied, ready for the next scan.
                txt_BooksCode.Text = ""
                lbl_BookName.Text = ""
                lbl_Seikyu.Text = ""
            End If

            '_貸出処理へ移行しない場合
            If NextKasidasi_FLG = False Then
                ' When lending does not follow, the name and request number are cleared. The book
                ' code is kept unless return mode cleared it above.
                lbl_BookName.Text = ""
                lbl_Seikyu.Text = ""
            End If

            '_一括貸出処理から個人貸出処理から返却処理を経た場合一括貸出処理コードを書き換える
            If txt_AllCode.Visible = True Then
                ' The batch code is cleared only while the batch box is showing.
                txt_AllCode.Text = ""
            End If

            ' The focus fires txt_BooksCode_GotFocus, which arms Timer_Clear and, in batch mode,
            ' moves focus on to txt_AllCode.
            txt_BooksCode.Focus()                               ' カーソルセット

            ' True only when the delete ran and the screen was updated. A failed M_H returns
            ' False before the delete.
            Kanendo_Henkyaku = True

        Catch ex As Exception
            ' Logged without a method name. The result stays False even though M_H has already
            ' marked the loan returned.
            Dim Msgs As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :"
            Dim stw As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            stw.Write(Msgs)
            stw.Close()

            '_コネクションのクローズ
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        '_コネクションのクローズ
        If Cn.State = ConnectionState.Open Then
            ' Also closes the connection on the success path.
            Cn.Close()
        End If
    End Function

    ''' <summary>
    ''' With no declared return type, it returns True on success and Nothing on failure. CBool in
    ''' Kanendo_Henkyaku reads Nothing as False.
    ''' </summary>
    Private Function M_H(ByVal IN_BookNo As Double, ByVal IN_Connection As String)
        Dim SQLcmd As String
        Dim Cn As SqlClient.SqlConnection
        Dim SQL As SqlClient.SqlCommand

        Cn = New SqlClient.SqlConnection
        SQL = New SqlClient.SqlCommand

        Try
            SQLcmd = "UPDATE Ｔ＿貸出 SET Ｔ＿貸出.貸出中フラグ = 0, Ｔ＿貸出.返却年月日 = @HenkyakuBi "
            ' Only rows still flagged 1 change. A book already returned updates zero rows, and the
            ' call still returns True.
            SQLcmd &= "WHERE Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.登録番号= " & IN_BookNo

            Dim strConnection As String = MC.Str.GetServerConnection()
            Cn.ConnectionString = strConnection
            SQL.Connection = Cn
            Cn.Open()
            SQL.CommandText = SQLcmd
            ' The return date stored is Nitiji_K with a space prepended.
            SQL.Parameters.AddWithValue("@HenkyakuBi", " " & Nitiji_K)

            SQL.ExecuteNonQuery()
            M_H = True

        Catch ex As Exception
            Dim Msgs As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :" & "M_H"
            Dim stw As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            stw.Write(Msgs)
            stw.Close()
            ' Besides the log entry, the error is shown in a message box that blocks until
            ' dismissed.
            MessageBox.Show(ex.ToString & " :M_H")

            '_コネクションのクローズ
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        '_コネクションのクローズ
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If

    End Function

    ''' <summary>
    ''' Hides both date pickers. When ClearTime is positive, it enables Timer_Clear with that
    ''' interval in milliseconds so warning messages clear on their own.
    ''' </summary>
    Private Sub txt_BooksCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_BooksCode.GotFocus
        dtp_Now.Visible = False
        dtp_HenkouYotei.Visible = False
        If m_gBaseInfo.ClearTime > 0 Then
            Me.Timer_Clear.Enabled = True                               ' 警告メッセージから通常の画面構成へ自動移行用
            Me.Timer_Clear.Interval = m_gBaseInfo.ClearTime
        End If
        ' In batch mode the guest, search and book inputs are disabled and focus is pushed to
        ' txt_AllCode, so the book box cannot keep focus.
        If Me.Group_Code.Visible = True Then                           '一括貸出処理中？
            txt_GuestCode.TabStop = False

            txt_GuestCode.Enabled = False
            Me.btn_Search.Enabled = False
            txt_BooksCode.TabStop = False
            txt_BooksCode.Enabled = False
            txt_AllCode.Focus()                                         ' バーコードフォーカス
        Else                                                            '通常処理
            ' A read-only guest code means a borrower is already set. Only the guest box and
            ' search are locked, and the book box is highlighted.
            If txt_GuestCode.ReadOnly = True Then                       '貸出中
                txt_GuestCode.TabStop = False
                txt_GuestCode.Enabled = False
                Me.btn_Search.Enabled = False
                txt_BooksCode.BackColor = Color.Khaki
            Else                                                        '管理者
                ' Otherwise the book box is made tabbable and enabled for input.
                txt_BooksCode.TabStop = True
                txt_BooksCode.Enabled = True
                txt_BooksCode.BackColor = Color.Khaki
            End If
        End If
    End Sub

    Private Sub txt_BooksCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_BooksCode.LostFocus
        txt_BooksCode.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Same picker, timer and batch handling as the book box, plus a grid repaint in batch mode.
    ''' </summary>
    Private Sub txt_GuestCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_GuestCode.GotFocus
        dtp_Now.Visible = False
        dtp_HenkouYotei.Visible = False
        If m_gBaseInfo.ClearTime > 0 Then
            Me.Timer_Clear.Enabled = True                               ' 警告メッセージから通常の画面構成へ自動移行用
            Me.Timer_Clear.Interval = m_gBaseInfo.ClearTime
        End If

        If Me.Group_Code.Visible = True Then                        '一括貸出処理中

            txt_GuestCode.TabStop = False
            txt_GuestCode.Enabled = False
            Me.btn_Search.Enabled = False
            txt_BooksCode.TabStop = False
            txt_BooksCode.Enabled = False
            txt_AllCode.Focus()                                     '一括バーコードコントロール入力
            dgHistory.Refresh()
        Else '通常処理
            If txt_GuestCode.ReadOnly = True Then                       '貸出中
                txt_GuestCode.TabStop = False
                txt_GuestCode.Enabled = False
                Me.btn_Search.Enabled = False
            Else                                                        '管理者

                ' With no guest entered, the history grid is repainted.
                If Me.txt_GuestCode.Text = "" Then                      '生徒名空欄時
                    dgHistory.Refresh()
                End If

                txt_BooksCode.TabStop = True
                txt_BooksCode.Enabled = True
                txt_GuestCode.BackColor = Color.Khaki
            End If
        End If
    End Sub

    Private Sub txt_GuestCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_GuestCode.LostFocus
        txt_GuestCode.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Runs on any column change in m_tblRental. When the grid's current cell is in column 1, focus
    ''' returns to the book code box.
    ''' </summary>
    Private Sub m_tblRental_ColumnChanged(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs) Handles m_tblRental.ColumnChanged
        If Me.dgHistory.CurrentCell.ColumnNumber = 1 Then
            txt_BooksCode.Focus()
        End If
    End Sub

    Private Sub dgHistory_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgHistory.MouseUp
        ' An empty table clears the caption. Otherwise the current row is selected and the caption
        ' notes the 40-row limit for returned loans.
        If m_tblRental.Rows.Count = 0 Then
            dgHistory.CaptionText = ""
        Else
            dgHistory.Select(dgHistory.CurrentCell.RowNumber)
            dgHistory.CurrentCell = New DataGridCell(dgHistory.CurrentCell.RowNumber, dgHistory.CurrentCell.ColumnNumber)
            dgHistory.CaptionText = "※返却処理済貸出データは40件のみ表示されます。"
        End If
        If Me.Group_Code.Visible = True Then                    '一括貸出処理中
            txt_AllCode.Focus()                                 '一括バーコードコントロール入力
        Else                                                      '通常処理
            ' Focus goes to the guest box only when it is enabled and empty; otherwise it goes to
            ' the book box.
            If txt_GuestCode.Enabled = True And txt_GuestCode.Text.Length = 0 Then
                txt_GuestCode.Focus()
            Else
                txt_BooksCode.Focus()
            End If
        End If
        dgHistory.Refresh()
    End Sub

    ''' <summary>
    ''' Same picker hiding and timer start as the other barcode boxes.
    ''' </summary>
    Private Sub txt_AllCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_AllCode.GotFocus
        dtp_Now.Visible = False
        dtp_HenkouYotei.Visible = False
        If m_gBaseInfo.ClearTime > 0 Then
            Me.Timer_Clear.Enabled = True                               ' 警告メッセージから通常の画面構成へ自動移行用
            Me.Timer_Clear.Interval = m_gBaseInfo.ClearTime
        End If
    End Sub

    Private Sub Timer_Clear_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_Clear.Tick

        ' Each tick clears the screen and the lending list, then refocuses: batch mode goes to
        ' txt_AllCode, the caption matching message 10 goes to the guest box, and anything else
        ' goes to the book box.
        FormInfoClear(True)                                 '画面クリア処理
        m_tblRental.Rows.Clear()                            '貸出中図書一覧クリア
        dgHistory.Refresh()

        If Me.Group_Code.Visible = True Then                    '一括貸出処理中
            txt_AllCode.Focus()                                 '一括貸出コントロールセット
        Else
            If lbl_Proc.Text = m_LOCAL_MSG(10) Then             ' 個人 ?
                txt_GuestCode.Focus()                           ' 貸出者バーコードコントロールセット
            Else
                txt_BooksCode.Focus()                           ' 図書バーコードコントロールセット
            End If
        End If
        ' The standard message is put back into Mssage after the screen is cleared and refocused.
        Mssage.Text = T_LibraryMessage                      '表示メッセージをレコードから転送

    End Sub

End Class
