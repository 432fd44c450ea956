Imports System.Data.SqlClient

Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

#Region "利用者情報"
    ''' <summary>
    ''' 利用者番号から利用者を探して、利用者情報(氏名・学科・学年・クラス・番号)を表示する
    ''' </summary>
    ''' <param name="UserCode">利用者番号</param>
    ''' <remarks>見つからなければメッセージを出して利用者情報を消す</remarks>
    Private Sub SearchUserInfo(ByVal UserCode As String)
        Dim selSql As String
        Dim bFind As Boolean = False

        ' Load or the txt_BookID setter normally fills Connection; this fallback lets the search
        ' run when neither has done so yet.
        If Connection = "" Then
            Connection = MC.Str.GetServerConnection()
        End If

        selSql = "SELECT 生徒番号, 学科, 学年, クラス, 出席番号, 生徒氏名, ふりがな "
        selSql = selSql & "FROM Ｔ＿生徒 "
        selSql = selSql & "WHERE 生徒番号=@Code"

        Try
            ' Empty or non-numeric text skips the query. bFind then stays False, and the not-found
            ' branch below shows its message and clears the fields.
            If IsNumeric(UserCode) Then
                oConn.ConnectionString = Connection
                oCommand.Connection = oConn
                oCommand.CommandText = selSql
                oCommand.Parameters.Clear()
                ' The code is sent as a Double, like 生徒番号 in YoyakuSumi and AddYoyaku, so "0123"
                ' is looked up as 123.
                oCommand.Parameters.AddWithValue("@Code", CDbl(UserCode))
                oConn.Open()

                oDataReader = oCommand.ExecuteReader
                If oDataReader.Read Then
                    bFind = True
                    ' 氏名を先に入れる(txt_Name_TextChanged が番号と利用者情報を消すため)
                    txt_Name.Text = ReaderUserName()
                    txt_Code.Text = UserCode
                    txt_Gakka.Text = oDataReader.Item("学科").ToString
                    txt_Gakunen.Text = oDataReader.Item("学年").ToString
                    txt_Class.Text = oDataReader.Item("クラス").ToString
                    txt_Bangou.Text = oDataReader.Item("出席番号").ToString
                End If
            End If
        Catch ex As Exception
            ' When the error comes before a row is read, bFind is still False, so the not-found
            ' message follows and the fields are cleared.
            MsgBox(ex.Message)
        Finally
            ' oConn and oDataReader are form-wide and shared with SearchBookInfo, SetYoyakuData
            ' and Label, so each of them closes the pair before another query reuses it.
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

        If bFind = False Then
            ' School_Mode 0 gets the hiragana wording; every other mode uses ErrMsg_NotGuestData.
            If School_Mode = 0 Then
                Call MsgBox("ばんごうのせいとは、いません", MsgBoxStyle.Critical, Me.Text)
            Else
                Call MsgBox(ErrMsg_NotGuestData, MsgBoxStyle.Critical, Me.Text)
            End If
            txt_Name.Text = ""
            txt_Code.Text = ""
            txt_Gakka.Text = ""
            txt_Gakunen.Text = ""
            txt_Class.Text = ""
            txt_Bangou.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' 読んでいる行(oDataReader)の利用者の名前：生徒氏名(小学校はふりがなを全角のひらがなにしたもの)
    ''' </summary>
    Private Function ReaderUserName() As String
        ' Reads the row oDataReader is on, so it only works between a successful Read and Close.
        ' For School_Mode 0 a non-empty reading is widened, then turned to hiragana: half-width
        ' ｻｸﾗ becomes サクラ, then さくら. A DBNull or empty reading falls back to 生徒氏名.
        If School_Mode = 0 AndAlso oDataReader.Item("ふりがな").ToString <> "" Then
            Return StrConv(StrConv(oDataReader.Item("ふりがな").ToString, VbStrConv.Wide), VbStrConv.Hiragana)
        End If
        Return oDataReader.Item("生徒氏名").ToString
    End Function
#End Region

#Region "蔵書情報"
    ''' <summary>
    ''' 登録番号か書誌の ID から本を探して、蔵書情報(書名・副書名・シリーズ名・著者名)を表示する
    ''' </summary>
    ''' <param name="BookCode">登録番号(0 なら BookID で探す)</param>
    ''' <param name="BookID">書誌の ID(0 なら BookCode で探す)</param>
    ''' <remarks>予約帳の列ができていれば、その本の予約を予約帳に出す</remarks>
    Private Sub SearchBookInfo(ByVal BookCode As String, ByVal BookID As String)
        Dim selSql As String
        Dim bFind As Boolean = False

        If Connection = "" Then
            Connection = MC.Str.GetServerConnection()
        End If

        selSql = "SELECT Ｔ＿図書詳細.ID, Ｔ＿図書詳細.書名, Ｔ＿図書詳細.副書名, Ｔ＿図書詳細.叢書名等, Ｔ＿図書詳細.著者名 "
        ' Val(BookID) picks the lookup. txt_BookCodeText passes (code, 0) and the txt_BookID
        ' setter passes (0, id), so a BookID of "0" or "" searches by 登録番号 through the join to
        ' Ｔ＿図書.
        If Val(BookID) <> 0 Then
            selSql = selSql & "FROM Ｔ＿図書詳細 "
            selSql = selSql & "WHERE Ｔ＿図書詳細.ID=@ID"
        Else
            selSql = selSql & "FROM Ｔ＿図書 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
            selSql = selSql & "WHERE Ｔ＿図書.登録番号=@BookNo"
        End If

        Try
            ' With BookID 0 and BookCode "0", the query still runs for 登録番号 0. With neither
            ' usable, nothing is queried and the not-found message follows.
            If Val(BookID) <> 0 OrElse IsNumeric(BookCode) Then
                oConn.ConnectionString = Connection
                oCommand.Connection = oConn
                oCommand.CommandText = selSql
                oCommand.Parameters.Clear()
                If Val(BookID) <> 0 Then
                    oCommand.Parameters.AddWithValue("@ID", CInt(BookID))
                Else
                    oCommand.Parameters.AddWithValue("@BookNo", CDbl(BookCode))
                End If
                oConn.Open()

                oDataReader = oCommand.ExecuteReader
                If oDataReader.Read Then
                    bFind = True
                    ' Id comes from the found row, so a lookup by 登録番号 also sets the ID that
                    ' SetYoyakuData and YoyakuUserSerch filter on.
                    Me.Id = CInt(oDataReader.Item("ID"))
                    txt_BookName.Text = oDataReader.Item("書名").ToString
                    txt_Copy.Text = oDataReader.Item("副書名").ToString
                    txt_Series.Text = oDataReader.Item("叢書名等").ToString
                    txt_Author.Text = oDataReader.Item("著者名").ToString
                    ' Only a 登録番号 lookup updates the label; the txt_BookID setter sets the label
                    ' itself.
                    If Val(BookID) = 0 Then
                        lbl_BookCode1.Text = BookCode
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

        If bFind = False Then
            Call MsgBox(ErrMsg_NotBookData, MsgBoxStyle.Critical, Me.Text)
            ' With Id at 0, YoyakuUserSerch adds no reservation. The early exit leaves the
            ' reservation grid as it was.
            Me.Id = 0
            txt_BookName.Text = ""
            txt_Copy.Text = ""
            txt_Series.Text = ""
            txt_Author.Text = ""
            Exit Sub
        End If

        'この本の予約
        If Me.tblYoyaku.Columns.Count > 0 Then
            ' SetYoyakuData writes columns by name, so the grid is refilled only once CreateStyle
            ' has built them. A call made before that loads no reservations.
            SetYoyakuData("Ｔ＿予約.ID=@ID", "@ID", Me.Id)
        End If
    End Sub
#End Region

#Region "予約帳"
    ''' <summary>
    ''' 予約帳にすべての予約を出す(予約日の順)
    ''' </summary>
    Private Sub YoyakuSearch()
        ' An empty condition and parameter name make SetYoyakuData add no WHERE clause and no
        ' parameter, so every reservation is listed.
        SetYoyakuData("", "", Nothing)
    End Sub

    ''' <summary>
    ''' 表示中の本を選んだ利用者で予約し(Ｔ＿予約)、予約帳にその利用者の予約を出して、この本の予約に選択の印をつける
    ''' </summary>
    ''' <remarks>すでに予約している本は重ねて予約しない。予約可能冊数(Seigen)まで予約している利用者は断る。</remarks>
    Private Sub YoyakuUserSerch()
        Dim iSeigen As Integer

        ' An empty or non-numeric code leaves Tag, Ｔ＿予約 and the grid untouched.
        If Not IsNumeric(txt_Code.Text) Then
            Exit Sub
        End If
        txt_Code.Tag = txt_Code.Text    '扱った番号(同じ番号のまま欄を離れても txt_Code_Validated は繰り返さない)
        ' A reservation is added only when a book is shown (Id not 0) and this user has not
        ' reserved it yet. Otherwise only the reload below runs.
        If Me.Id <> 0 AndAlso YoyakuSumi() = False Then
            iSeigen = Seigen()
            ' The limit counts as reached at equality. If Sassu() returns 3 and Seigen() returns
            ' 3, the insert is refused; at 2 it goes ahead.
            If Sassu() >= iSeigen Then
                If School_Mode = 0 Then
                    MessageBox.Show("よやくできるのは、" & iSeigen & "さつまでです。", "よやくエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("予約できるのは、" & iSeigen & "冊までです。", "予約エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                AddYoyaku()
            End If
        End If
        ' The grid is reloaded for this user whether the insert happened, was refused or failed,
        ' so it shows what Ｔ＿予約 holds.
        SetYoyakuData("Ｔ＿予約.生徒番号=@Code", "@Code", CDbl(txt_Code.Text))
        For i As Integer = 0 To Me.tblYoyaku.Rows.Count - 1
            ' The ticks are set after SetYoyakuData has rebound the grid and accepted its rows, so
            ' they are recorded as changes.
            If Me.tblYoyaku.Rows(i)("ID") = Me.Id Then
                Me.tblYoyaku.Rows(i)("選択") = True
            End If
        Next i
    End Sub

    ''' <summary>
    ''' 選んだ利用者が表示中の本をもう予約しているか
    ''' </summary>
    Private Function YoyakuSumi() As Boolean
        ' This check uses its own connection and never touches the shared oConn and oDataReader.
        Dim cn As New SqlConnection(Connection)
        Dim cm As New SqlCommand("SELECT COUNT(*) FROM Ｔ＿予約 WHERE ID=@ID AND 生徒番号=@Code", cn)
        Try
            cm.Parameters.AddWithValue("@ID", Me.Id)
            cm.Parameters.AddWithValue("@Code", CDbl(txt_Code.Text))
            cn.Open()
            Return CInt(cm.ExecuteScalar()) > 0
        Catch ex As Exception
            MsgBox(ex.Message)
            ' An error counts as already reserved, so YoyakuUserSerch does not insert.
            Return True
        Finally
            cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' 表示中の本を選んだ利用者の予約として Ｔ＿予約 に書く(予約日は今の日時。予約の順番になる)
    ''' </summary>
    Private Sub AddYoyaku()
        Dim cn As New SqlConnection(Connection)
        Dim cm As New SqlCommand("INSERT INTO Ｔ＿予約 (予約日, ID, 生徒番号) VALUES (@Date, @ID, @Code)", cn)
        Try
            ' 予約日 keeps the full date and time. Because SetYoyakuData sorts on it first, same-day
            ' reservations stay in entry order.
            cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = Now
            cm.Parameters.Add("@ID", SqlDbType.Int).Value = Me.Id
            cm.Parameters.Add("@Code", SqlDbType.Float).Value = CDbl(txt_Code.Text)
            cn.Open()
            cm.ExecuteNonQuery()
        Catch ex As Exception
            ' A failed insert only shows the message; the caller's reload then shows no new row.
            MsgBox(ex.Message)
        Finally
            cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' 予約帳(tblYoyaku)に予約を読み込む
    ''' </summary>
    ''' <param name="strWhere">条件(空なら全件)</param>
    ''' <param name="strParam">条件のパラメータ名</param>
    ''' <param name="objValue">条件のパラメータの値</param>
    Private Sub SetYoyakuData(ByVal strWhere As String, ByVal strParam As String, ByVal objValue As Object)
        Dim selSql As String

        If Connection = "" Then
            Connection = MC.Str.GetServerConnection()
        End If

        selSql = "SELECT Ｔ＿予約.予約日, Ｔ＿予約.ID, Ｔ＿図書詳細.書名, Ｔ＿予約.生徒番号, "
        selSql = selSql & "Ｔ＿生徒.生徒氏名, Ｔ＿生徒.学科, Ｔ＿生徒.学年, Ｔ＿生徒.クラス, Ｔ＿生徒.出席番号, "
        selSql = selSql & "Ｔ＿生徒.ふりがな, Ｔ＿生徒.性別 "
        ' The inner join drops reservations with no Ｔ＿図書詳細 row. The left join keeps reservations
        ' whose student is missing, with those fields empty.
        selSql = selSql & "FROM (Ｔ＿予約 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
        selSql = selSql & "LEFT JOIN Ｔ＿生徒 ON Ｔ＿予約.生徒番号 = Ｔ＿生徒.生徒番号 "
        ' strWhere goes into the SQL as it stands. Each caller here passes a fixed condition whose
        ' parameter name matches strParam.
        If strWhere <> "" Then
            selSql = selSql & "WHERE " & strWhere & " "
        End If
        selSql = selSql & "ORDER BY Ｔ＿予約.予約日 ASC, Ｔ＿予約.ID ASC"

        ' Because the table is cleared first, a failed query leaves it empty instead of showing
        ' old rows.
        Me.tblYoyaku.Rows.Clear()
        Me.Grid_Yoyaku.DataSource = Nothing    '外して入れ直し、後で付け直す（Mono の DataGrid は付けたまま入れ直した表の行数を数え直さず、2 行目から先を選べない）
        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = selSql
            oCommand.Parameters.Clear()
            If strParam <> "" Then
                oCommand.Parameters.AddWithValue(strParam, objValue)
            End If
            oConn.Open()

            oDataReader = oCommand.ExecuteReader
            Do While oDataReader.Read
                Dim dr As DataRow = Me.tblYoyaku.NewRow
                ' 選択, 取消 and 印刷済フラグ do not come from the database; each load resets them to False,
                ' "" and False.
                dr("選択") = False
                dr("予約日") = oDataReader.Item("予約日")
                dr("ID") = oDataReader.Item("ID")
                dr("書名") = oDataReader.Item("書名").ToString
                dr("生徒番号") = oDataReader.Item("生徒番号").ToString
                dr("生徒氏名") = ReaderUserName()
                dr("学科") = oDataReader.Item("学科").ToString
                dr("学年") = oDataReader.Item("学年").ToString
                dr("クラス") = oDataReader.Item("クラス").ToString
                dr("出席番号") = oDataReader.Item("出席番号").ToString
                dr("取消") = ""
                dr("印刷済フラグ") = False
                dr("ふりがな") = oDataReader.Item("ふりがな").ToString
                dr("性別") = oDataReader.Item("性別").ToString
                Me.tblYoyaku.Rows.Add(dr)
            Loop
            Me.tblYoyaku.AcceptChanges()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try
        ' The grid is rebound even after an error, showing whatever rows were read before it.
        Me.Grid_Yoyaku.DataSource = Me.tblYoyaku
    End Sub
#End Region

End Class
