' Lends an item code to a guest code on this form. DataSetKasidasi runs a chain of guard checks,
' and any guard that returns True stops it. If none stops it, the function writes a Ｔ＿貸出 row:
' through ClassRental_Insert for a guest code that converts to zero, or through Rental_Insert
' otherwise. SerachRental and SerachRental_K find an item already out, through m_Connection and
' m_Connection_Kanendo respectively; they either return it automatically when
' m_gBaseInfo.AutoReturn is set or refuse the loan. Cn is opened when closed and closed again
' after use by most methods here, so a caller must not expect it to stay open. SumRental counts a
' guest's rows for the April-to-March year containing today.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Threading
Partial Public Class frm_21_Rental
	Inherits System.Windows.Forms.Form
	
	'****************************************************************************************
	'*　処理名　：　DataSetKasidasi
	'*　機能　　：　生徒DBにつなぐ
	'*　備考　　：
	'****************************************************************************************
	
	Private Function DataSetKasidasi() As Object
		'IN:none
		'OUT:none
		
		Dim oDa As System.Data.SqlClient.SqlDataAdapter
		Dim i As Integer
		Dim j As Integer
		Dim dtSet As DataSet
		' The thread wraps delYoyaku and is handed to both insert routines. ClassRental_Insert
		' starts and joins it. A Thread can be started only once, so a new one is built on every
		' call.
		Dim ThreadDelYoyaku As New Thread(AddressOf delYoyaku)
		Dim dtNowTime As String
		
		i = System.Environment.TickCount ' 起動からのミリ秒数を返す
		j = System.Environment.TickCount ' 起動からのミリ秒数を返す
		
		'処理開始
		If Len(txt_GuestCode.Text) > 0 Then
			'''利用者コードが空白(NULL)でない場合（正常動作）
			If Len(txt_BooksCode.Text) > 0 Then
				'''資料コードが空白(NULL)でない場合
				dtSet = New DataSet("貸出中")
				dtNowTime = dtp_HenkouYotei.Text
				' An empty lbl_BookName means no item has been looked up, so the whole function
				' does nothing.
				If lbl_BookName.Text = "" Then
					
				Else
					'''資料名ラベルが空でない場合
					If txt_AllCode.Visible = True Then
						' Recorded before any guard runs, so it keeps the scanned code even when a
						' guard later clears the input boxes.
						m_strBeforeBookNo = txt_AllCode.Text
					Else
						m_strBeforeBookNo = txt_BooksCode.Text
					End If
					' Cn is opened for the guard calls below and is closed again before
					' SerachRental_K runs.
					If Cn.State = ConnectionState.Closed Then
						Cn.ConnectionString = m_Connection
						Cn.Open()
					End If
					'''*******↓ 廃棄ガード ↓***********************************************
					If Joseki(Nothing) = True Then
						Exit Function
					End If
					'***********************************↑廃棄ガード******
					'''*******↓ 不明ガード ↓***********************************************
					i = System.Environment.TickCount ' 起動からのミリ秒数を返す
					If Fumei(Nothing) = True Then
						Exit Function
					End If
					'***********************************↑不明ガード******
					'同じ貸出が存在しているかチェックする
					i = System.Environment.TickCount ' 起動からのミリ秒数を返す
					' SerachRental returns True to refuse an item that is already out. In the
					' auto-return case it returns False, so the loan to the new guest goes on.
					If SerachRental() = True Then
						Exit Function
					End If
					
					i = System.Environment.TickCount ' 起動からのミリ秒数を返す
					' Closed here because SerachRental_K queries through m_Connection_Kanendo
					' rather than Cn.
					If Cn.State = ConnectionState.Open Then
						Cn.Close()
					End If
					If SerachRental_K() = True Then
						Exit Function
					End If
					
					'貸出上限チェック
					If txt_GuestCode.Text <> "0" Then
						Select Case m_strGuestType
							' Only guest types "0", "1" and "2" get a limit check. Any other type
							' goes straight to the message clearing and period check.
							Case CStr(0), CStr(1)
								'''*******↓ 媒体が悪いガード ↓***********************************************
								If m_gBaseInfo.Mediumcheck = True Then
									' The loop bound is inclusive, so m_strMedium needs
									' m_iMediumCount+1 entries. Only the entry equal to S_baitai
									' triggers a limit check for that medium. If S_baitai is
									' non-empty and matches no entry, no limit check runs.
									For i = 0 To m_iMediumCount
										If m_strMedium(i) = S_baitai Then
											If SerchKasidasiSassuu(m_strMedium(i), Nothing) = False Then
												' When the limit is exceeded, the boxes cleared
												' depend on the mode. Without group lending
												' (Group_Code hidden), both codes are cleared and
												' the guest box is focused. With group lending, only
												' txt_AllCode is cleared.
												If Group_Code.Visible = False Then
													'資料コード
													txt_GuestCode.Text = ""
													txt_BooksCode.Text = ""
													Label1.Text = ""
													lbl_siryoumei.Text = ""
													lbl_action.Text = ""
													txt_GuestCode.Focus()
													Exit Function
												Else
													'一括貸出を使用する
													txt_AllCode.Text = ""
													Label1.Text = ""
													lbl_siryoumei.Text = ""
													lbl_action.Text = ""
													txt_AllCode.Focus()
													Exit Function
												End If
												
											End If
										End If
									Next 
									' An empty S_baitai matches no list entry by design here and
									' is checked once with an empty medium string.
									If S_baitai = "" Then
										If SerchKasidasiSassuu("", Nothing) = False Then
											If Group_Code.Visible = False Then
												'一括貸出を使用しない
												txt_GuestCode.Text = ""
												txt_BooksCode.Text = ""
												Label1.Text = ""
												lbl_siryoumei.Text = ""
												lbl_action.Text = ""
												txt_GuestCode.Focus()
												Exit Function
											Else
												'一括貸出を使用する
												txt_AllCode.Text = ""
												Label1.Text = ""
												lbl_siryoumei.Text = ""
												lbl_action.Text = ""
												txt_AllCode.Focus()
												Exit Function
											End If
										End If
									End If
								Else
									' With medium checks off, the limit is checked once with an
									' empty medium string.
									If m_gBaseInfo.Mediumcheck = False Then
										If SerchKasidasiSassuu("", Nothing) = False Then
											If Group_Code.Visible = False Then
												'一括貸出を使用しない
												txt_GuestCode.Text = ""
												txt_BooksCode.Text = ""
												Label1.Text = ""
												lbl_siryoumei.Text = ""
												lbl_action.Text = ""
												txt_GuestCode.Focus()
												Exit Function
											Else
												'一括貸出を使用する
												txt_AllCode.Text = ""
												Label1.Text = ""
												lbl_siryoumei.Text = ""
												lbl_action.Text = ""
												txt_AllCode.Focus()
												Exit Function
											End If
										End If
									End If
								End If
								Mssage.BackColor = System.Drawing.Color.LightYellow
							' Type "2" repeats the same checks as types "0" and "1", so the two
							' branches must be changed together.
							Case CStr(2)
								'''*******↓ 媒体が悪いガード ↓***********************************************
								If m_gBaseInfo.Mediumcheck = True Then
									For i = 0 To m_iMediumCount
										If m_strMedium(i) = S_baitai Then
											If SerchKasidasiSassuu(m_strMedium(i), Nothing) = False Then
												If Group_Code.Visible = False Then
													'資料コード
													txt_GuestCode.Text = ""
													txt_BooksCode.Text = ""
													Label1.Text = ""
													lbl_siryoumei.Text = ""
													lbl_action.Text = ""
													txt_GuestCode.Focus()
													Exit Function
												Else
													'一括貸出を使用する
													txt_AllCode.Text = ""
													Label1.Text = ""
													lbl_siryoumei.Text = ""
													lbl_action.Text = ""
													txt_AllCode.Focus()
													Exit Function
												End If
											End If
										End If
									Next 
									If S_baitai = "" Then
										If SerchKasidasiSassuu("", Nothing) = False Then
											If Group_Code.Visible = False Then
												'一括貸出を使用しない
												txt_GuestCode.Text = ""
												txt_BooksCode.Text = ""
												Label1.Text = ""
												lbl_siryoumei.Text = ""
												lbl_action.Text = ""
												txt_GuestCode.Focus()
												Exit Function
											Else
												'一括貸出を使用する
												txt_AllCode.Text = ""
												Label1.Text = ""
												lbl_siryoumei.Text = ""
												lbl_action.Text = ""
												txt_AllCode.Focus()
												Exit Function
											End If
										End If
									End If
								Else
									If m_gBaseInfo.Mediumcheck = False Then
										If SerchKasidasiSassuu("", Nothing) = False Then
											If Group_Code.Visible = False Then
												'一括貸出を使用しない
												txt_GuestCode.Text = ""
												txt_BooksCode.Text = ""
												Label1.Text = ""
												lbl_siryoumei.Text = ""
												lbl_action.Text = ""
												txt_GuestCode.Focus()
												Exit Function
											Else
												'一括貸出を使用する
												txt_AllCode.Text = ""
												Label1.Text = ""
												lbl_siryoumei.Text = ""
												lbl_action.Text = ""
												txt_AllCode.Focus()
												Exit Function
											End If
										End If
									End If
								End If
								Mssage.BackColor = System.Drawing.Color.LightYellow
						End Select
						
						
						' Only these four exact message texts are cleared; any other text stays on
						' screen.
						If Mssage.Text = m_LOCAL_MSG(28) Then
							Mssage.Text = ""
						ElseIf Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27) Then 
							Mssage.Text = ""
						ElseIf Mssage.Text = m_LOCAL_MSG(29) Then 
							Mssage.Text = ""
						ElseIf Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27) Then 
							Mssage.Text = ""
						End If
						
						j = System.Environment.TickCount ' 起動からのミリ秒数を返す
						' A failed period check aborts the loan. In group mode the item fields are
						' cleared; otherwise the guest code is cleared and refocused.
						If SerchRentalPeriod() = False Then
							If txt_AllCode.Visible = True Then
								txt_AllCode.Text = ""
								lbl_BookName.Text = ""
								lbl_Seikyu.Text = ""
								txt_AllCode.Focus()
								'''資料コードテキストがロックされている状態だったら
							Else
								txt_BooksCode.Focus()
								txt_GuestCode.Text = ""
								txt_GuestCode.Focus()
							End If
							'UPGRADE_NOTE: オブジェクト oDa をガベージ コレクションできます。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
							Exit Function
						End If
						
						'同じ貸出かどうかチェック
						If Serach_Same() Then Exit Function
					End If
					
					'####################################################################
					'######クラス生徒DB・クラス生徒DB_貸出中追加########################
					'####################################################################
					
					'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
					''''''''クラス貸しの場合
					'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
					If CDbl(txt_GuestCode.Text) = 0 Then
						'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
						'''''''''''貸出期間のチェック
						'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
						If SerchRentalPeriod() = False Then
							' Reached for a class guest, whose code converts to zero; non-numeric
							' text throws in CDbl. The period and duplicate checks are repeated
							' here because the block above skips them for code "0".
							If txt_AllCode.Visible = True Then
								txt_AllCode.Text = ""
								lbl_BookName.Text = ""
								lbl_Seikyu.Text = ""
								txt_AllCode.Focus()
								'''資料コードテキストがロックされている状態だったら
							Else
								txt_BooksCode.Focus()
								txt_GuestCode.Text = ""
								txt_GuestCode.Focus()
							End If
							'UPGRADE_NOTE: オブジェクト oDa をガベージ コレクションできます。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
							Exit Function
						End If
						
						'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
						'''''''''''同じ貸出かどうかチェック
						'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
						If Serach_Same() Then Exit Function
						
						'''''''''クラス生徒DB・クラス生徒DB_貸出中追加
						'UPGRADE_WARNING: オブジェクト oDa は Nothing を返す事があります。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"' をクリックしてください。
						ClassRental_Insert(dtSet, oDa, ThreadDelYoyaku)
						'''利用者貸し
					Else
						'''''''生徒DB_貸出中追加
						Rental_Insert(dtSet, oDa, ThreadDelYoyaku)
						' On the individual path delYoyaku runs directly on this thread after
						' Rental_Insert. ClassRental_Insert instead runs it on the passed thread.
						delYoyaku()
						
					End If
					
					'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
					'''''''''''フォーカスの再設定と先頭行へ
					'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
					If Group_Code.Visible = True Then
						'一括貸出を使用する
						txt_AllCode.Focus()
					Else
						' A non-empty guest code keeps the same guest and asks for the next item;
						' otherwise the guest box gets focus.
						If txt_GuestCode.Text.Length > 0 Then
							txt_BooksCode.Focus()
						Else
							txt_GuestCode.Focus()
						End If
					End If
				End If
			End If
		End If
	End Function
	
	'*************************************************************************************************
	'*　処理名　：　Serach_Same()
	'*　機能　　：　同じ資料か検索する
	'*　備考　　：
	'*************************************************************************************************
	'
	Private Function Serach_Same() As Boolean
		'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		'''''''''''同じ貸出かどうかチェック
		'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		If SerachDoitu() = True Then
			' When SerachDoitu reports a match, the message is shown, the item fields are cleared
			' and focus is reset. True tells DataSetKasidasi to stop.
			Mssage.Text = ""
			'''''''''''''''''''''''''''''''''''''''''''''''''***改　メッセージ
			Mssage.Text = m_LOCAL_MSG(25)
			lbl_siryoumei.Text = ""
			Call Chenge_Color(2)
			txt_BooksCode.Text = ""
			lbl_BookName.Text = ""
			lbl_Seikyu.Text = ""
			
			If txt_AllCode.Visible = True Then
				txt_AllCode.Focus()
			Else
				' A ReadOnly guest box means a guest is locked in (ClassRental_Insert sets this),
				' so only the item box is cleared. Otherwise the guest code is cleared as well.
				If txt_GuestCode.ReadOnly = True Then
					'''資料コードテキストにフォーカスがある場合
					txt_BooksCode.Text = ""
					txt_BooksCode.Focus()
				Else
					'''利用者コードテキストにフォーカスがある場合
					txt_GuestCode.Text = ""
					txt_GuestCode.Focus()
				End If
			End If
			
			Return True
		End If
		Return False
		
	End Function
	'*****************************************************************************************************************************
	'*　処理名　：　SumRental()
	'*　機能　　：　貸出者の最新貸出件数を求める
	'*　備考　　：
	'*
	'*****************************************************************************************************************************
	
	Private Sub SumRental(ByVal IN_利用者番号 As String)
		'IN:none
		'OUT:none
		
		Dim StartDay As String
		Dim EndDay As String
		Dim SQL_Where As String
		'UPGRADE_NOTE: drKaisuu は更新されました。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"' をクリックしてください。
		Dim drKaisuu As SqlDataReader
		Dim strSQL As String
		Dim strErr As String
		Dim strErrPath As String
		Dim objFile As System.IO.StreamWriter
		
		' Counts the guest's Ｔ＿貸出 rows whose 貸出年月日 falls in the April-to-March year containing
		' today, and writes the count to txt_KojinKasidasi.
		strSQL = "SELECT Count(Ｔ＿貸出.登録番号) AS 登録番号のカウント "
		strSQL = strSQL & "FROM(Ｔ＿貸出) "
		strSQL = strSQL & "WHERE Ｔ＿貸出.生徒番号=@RiyousyaNo"
		SQL_Where = ""
		
		' Example: in February of year Y the range is Y-1/04/01 to Y/03/31. In May of year Y it is
		' Y/04/01 to Y+1/03/31.
		Select Case Month(Now)
			Case 1, 2, 3
				StartDay = "'" & CStr(VB.Year(DateAdd(Microsoft.VisualBasic.DateInterval.Year, -1, Now))) & "/04/01" & "'"
				EndDay = "'" & CStr(VB.Year(Now)) & "/03/31" & "'"
			Case 4, 5, 6, 7, 8, 9, 10, 11, 12
				StartDay = "'" & CStr(VB.Year(Now)) & "/04/01" & "'"
				EndDay = "'" & CStr(VB.Year(Now) + 1) & "/03/31" & "'"
		End Select
		
		' StartDay and EndDay already carry quotes, so wrapping them again doubles the quotes. The
		' Replace below turns each '' back into a single '.
		SQL_Where = " Ｔ＿貸出.貸出年月日 between '" & StartDay & "' and '" & EndDay & "' "
		If SQL_Where <> "" Then
			SQL_Where = Replace(SQL_Where, "''", "'")
		End If
		
		'処理実行
		strSQL = strSQL & " AND (" & SQL_Where & ") " & vbCrLf
		
		Try
			Cn.ConnectionString = m_Connection
			SQL.Connection = Cn
			SQL.CommandText = strSQL
			SQL.Parameters.Clear()
			SQL.Parameters.AddWithValue("@RiyousyaNo", IN_利用者番号)
			Cn.Open()
			drKaisuu = SQL.ExecuteReader
			
			' COUNT returns one row, so this exit only covers an empty reader; Finally still runs.
			If drKaisuu.HasRows = False Then
				Cn.Close()
				Exit Sub
			End If
			
			drKaisuu.Read()
			
			txt_KojinKasidasi.Text = drKaisuu.Item("登録番号のカウント")
			
		Catch ex As Exception
			strErr = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :SumKasidasi"
			' Failures are appended to SPJr_ERR.txt in the startup folder in the system default
			' encoding and are not rethrown.
			strErrPath = Application.StartupPath & "\SPJr_ERR.txt"
			objFile = New System.IO.StreamWriter(strErrPath, True, System.Text.Encoding.Default)
			objFile.Write(strErr)
			objFile.Close()
			
			If Not drKaisuu Is Nothing Then
				drKaisuu.Close()
			End If
			If Cn.State = ConnectionState.Open Then
				Cn.Close()
			End If
		Finally
			' Finally closes the reader and Cn and clears the parameters on every path, because
			' SQL is reused by the other methods.
			If Not drKaisuu Is Nothing Then
				drKaisuu.Close()
			End If
			If Cn.State = ConnectionState.Open Then
				Cn.Close()
			End If
			SQL.Parameters.Clear()
		End Try
		
	End Sub
	
	'*****************************************************************************************************
	'*　処理名　：　SerachRental()
	'*　機能　　：　貸出DBから同一資料が貸出中かどうかを検索する
	'*　備考　　：　SerachRental2に変更しました。削除しないで下さい。
	'*****************************************************************************************************
	
	Private Function SerachRental(Optional ByVal opCnn As System.Data.SqlClient.SqlConnection = Nothing) As Object
		'IN:none
		'OUT:None
		
		'SQL文にWhere条件が存在すればTrue
		
		If m_clsResql.SerachRental(txt_BooksCode.Text, m_Connection, Nothing) = True Then
			' m_clsResql reports the item as out. SerachRental2 then loads the current holder into
			' txt_Seito_No for the comparison below.
			Call SerachRental2(txt_BooksCode.Text, m_Connection, opCnn)
			
			
			' 貸出中の利用者番号と今処理をしている利用者番号とが同じであれば何故か貸し出せてしまう…
			' この処理をいっそ貸出/返却登録をコーティングしてしまい、ロック不可にしてしまう手もあるが。
			If txt_Seito_No.Text = txt_GuestCode.Text Then
				' If the holder is the guest being served, the item fields are cleared and True
				' stops the loan without a message.
				txt_BooksCode.Text = ""
				lbl_BookName.Text = ""
				lbl_siryoumei.Text = ""
				Label1.Text = ""
				lbl_action.Text = ""
				Return True
			End If
			
			If m_gBaseInfo.AutoReturn = True Then
				' With AutoReturn the item is returned automatically, the m_strBefore fields are
				' updated and both of today's counters are refreshed. Returning False lets
				' DataSetKasidasi lend the item to the new guest.
				Mssage.Text = ""
				Mssage.Text = m_LOCAL_MSG(23)
				Call Chenge_Color(1)
				m_clsResql.DataSetAutomaticReturn(txt_BooksCode.Text, m_Connection)
				btu_Torikesi.Enabled = True
				m_strBeforeGuest = txt_GuestCode.Text
				m_strBeforeSyoribi = Format(Now, "yyyy/MM/dd")
				m_strBeforeBookNo = txt_BooksCode.Text
				
				m_strBeforeSyori = lbl_Proc.Text
				txt_Return.Text = Format(Me.getRentalDataCount_Today(), "#,##0")
				txt_Rental.Text = Format(m_clsResql.getRentalDataCount_Today(m_Connection, Nothing), "#,##0")
				If txt_AllCode.Visible = True Then
					txt_AllCode.Focus()
				Else
					If txt_GuestCode.ReadOnly = True Then
						txt_BooksCode.Focus()
					Else
						txt_GuestCode.Focus()
					End If
				End If
				SerachRental = False
			Else
				
				' Without AutoReturn the loan is refused: message 24 is shown, the item fields are
				' cleared and True is returned.
				Mssage.Text = ""
				Mssage.Text = m_LOCAL_MSG(24)
				Call Chenge_Color(2)
				txt_BooksCode.Text = ""
				lbl_BookName.Text = ""
				lbl_Seikyu.Text = ""
				m_strBeforeGuest = txt_GuestCode.Text
				If txt_AllCode.Visible = True Then
					txt_AllCode.Focus()
					
				Else
					If txt_GuestCode.ReadOnly = True Then
						txt_BooksCode.Text = ""
						txt_BooksCode.Focus()
					Else
						txt_GuestCode.Text = ""
						txt_GuestCode.Focus()
					End If
				End If
				SerachRental = True
			End If
			Exit Function
		End If
		SerachRental = False
		
	End Function
	
	'''*****************************************************************************************************
	'''*　処理名　：　SerachRental()2
	'''*　機能　　：　貸出DBから同一資料が貸出中かどうかを検索する
	'''*　備考　　：　
	'''*****************************************************************************************************
	Public Function SerachRental2(BooksCode As String, sCnnString As String, Optional ByVal opCnn As System.Data.SqlClient.SqlConnection = Nothing) As Object
		'IN:none
		'OUT:None
		
		'SQL文にWhere条件が存在すればTrue
		'UPGRADE_NOTE: drTitle は更新されました。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"' をクリックしてください。
		Dim drTitle As SqlDataReader
		
		' Only a single-space code returns early; an empty code still runs the query.
		If BooksCode = " " Then
			SerachRental2 = False
			Exit Function
		End If
		
		
		Dim strSQL As String
		strSQL = "SELECT Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日 "
		strSQL = strSQL & "FROM Ｔ＿貸出 "
		strSQL = strSQL & "WHERE Ｔ＿貸出.登録番号 ="
		strSQL = strSQL & "@BooksCode "
		' Only rows with 貸出中フラグ = 1 count as currently out.
		strSQL = strSQL & "And Ｔ＿貸出.貸出中フラグ = 1 "
		strSQL = strSQL & "GROUP BY Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日"
		
		Try
			SQL.CommandText = strSQL
			SQL.Parameters.Clear()
			SQL.Parameters.AddWithValue("@BooksCode", BooksCode)
			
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
			
			drTitle = SQL.ExecuteReader
			If drTitle.HasRows = False Then
				
			Else
				' Each row overwrites txt_Seito_No, so the last row read wins. A numeric holder
				' 123 shows as 0000000123. With no rows, the box keeps its previous value.
				Do While drTitle.Read
					txt_Seito_No.Text = Format(drTitle.Item("生徒番号"), "0000000000")
				Loop 
			End If
			
		Catch ex As Exception
			If Not drTitle Is Nothing Then
				drTitle.Close()
			End If
			If Cn.State = ConnectionState.Open Then
				Cn.Close()
			End If
			' Errors are shown in a message box rather than logged, and False is returned.
			MessageBox.Show(ex.ToString & " :SerachRental")
			SerachRental2 = False
		Finally
			If Not drTitle Is Nothing Then
				drTitle.Close()
			End If
			If Cn.State = ConnectionState.Open Then
				Cn.Close()
			End If
			SQL.Parameters.Clear()
		End Try
		
	End Function
	
	'*****************************************************************************************************
	'*　処理名　：　SerachRental_K()
	'*　機能　　：　貸出・貸出（簡単）DBから同一資料が貸出中かどうかを検索する
	'*****************************************************************************************************
	Private Function SerachRental_K() As Object
		
		' Makes the same decision as SerachRental, but through m_Connection_Kanendo. With
		' AutoReturn the item is returned through Kanendo_Henkyaku and False lets the loan
		' continue. Otherwise the item fields are cleared and True stops it.
		If m_clsResql.SerachRental_K(txt_BooksCode.Text, m_Connection_Kanendo) = True Then
			If m_gBaseInfo.AutoReturn = True Then
				Mssage.Text = ""
				Mssage.Text = m_LOCAL_MSG(23)
				Call Chenge_Color(1)
				' CDbl needs a numeric item code; non-numeric text throws InvalidCastException.
				Call Kanendo_Henkyaku(CDbl(txt_BooksCode.Text), True)
				Return False
			Else
				Mssage.Text = ""
				Mssage.Text = m_LOCAL_MSG(24)
				Call Chenge_Color(2)
				txt_BooksCode.Text = ""
				lbl_BookName.Text = ""
				lbl_Seikyu.Text = ""
				If txt_AllCode.Visible = True Then
					txt_AllCode.Focus()
					Return True
				Else
					If txt_GuestCode.ReadOnly = True Then
						txt_BooksCode.Focus()
						Return True
					Else
						txt_GuestCode.Focus()
						Return True
					End If
				End If
			End If
			
			
		Else
			Return False
		End If
		
	End Function
	
	''' <summary>
	''' Builds and runs the class-loan INSERT into Ｔ＿貸出, then updates the display, locks the guest
	''' box and runs the passed delYoyaku thread. Finally it refreshes today's counters.
	''' </summary>
	Private Function ClassRental_Insert(ByRef dtSet As DataSet, ByRef oDa As SqlClient.SqlDataAdapter, ByRef thrdelYoyaku As Thread) As Object
		
		'************************************************************************
		'* 機能　：　フィールドに値をセットする
		'* 引数　：　none
		'* 戻り値 ：　none
		'* 備考　：　
		'************************************************************************
		
		Dim strSQL As String
		Dim strGakunen As String
		Dim strKikan As String
		Dim strKikanHani As String
		
		' Built without zero padding and from milliseconds rather than seconds. For example,
		' 9:05:07.042 gives "9:5:42". The same value is stored in the 時間 column.
		m_strBeforeTime = Date.Now.Hour & ":" & Date.Now.Minute & ":" & Date.Now.Millisecond
		Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")
		
		'''''''''''''クラス生徒DB・クラス生徒DB_貸出中追加
		strSQL = "INSERT INTO Ｔ＿貸出 ( 登録番号, 生徒番号,貸出中フラグ, 貸出年月日,返却予定日,学科,学年,クラス,年,月,日,学期,期間範囲,時間) "
		
		strSQL = strSQL & "VALUES("
		strSQL = strSQL & "@BooksCode,"
		strSQL = strSQL & "@GuestCode,"
		' Nitiji_K and Nitiji_H are spliced into the text as quoted literals; most other values go
		' in as parameters.
		strSQL = strSQL & "1, '"
		strSQL = strSQL & Nitiji_K & "','"
		strSQL = strSQL & Nitiji_H & "', "
		strSQL = strSQL & "@Gakka,"
		' An empty grade label is stored as "0".
		If lbl_Gakunen.Text = "" Then
			strGakunen = "0"
		Else
			strGakunen = lbl_Gakunen.Text
		End If
		strSQL = strSQL & "@Gakunen,"
		strSQL = strSQL & "@Class,"
		' Today's year, month and day are written into the text as plain numbers for the 年, 月 and
		' 日 columns.
		strSQL = strSQL & DatePart("yyyy", Now) & ","
		strSQL = strSQL & DatePart("m", Now) & ","
		strSQL = strSQL & DatePart("d", Now) & ","
		' Picks the 学期 value and a 期間範囲 key made of one character, an underscore and the month. A
		' Total1Start of 1900/01/01 selects Total1Title with prefix "0", for example "0_7" in
		' July. Otherwise the four ranges are tried in order on yyyy/MM/dd strings, which sort
		' like dates. In July inside range 2, the key is the first character of Total2Title
		' followed by "_7".
		If CStr(m_gBaseInfo.gTotal1.Total1Start) = "1900/01/01" Then
			strKikan = m_gBaseInfo.gTotal1.Total1Title
			strKikanHani = "0_" & Month(Now)
		Else
			If CStr(m_gBaseInfo.gTotal1.Total1Start) <= Format(Now, "yyyy/MM/dd") And Format(Now, "yyyy/MM/dd") <= CStr(m_gBaseInfo.gTotal1.Total1End) Then
				strKikan = m_gBaseInfo.gTotal1.Total1Title
				strKikanHani = m_gBaseInfo.gTotal1.Total1Title.Substring(0, 1) & "_" & VB.Month(Now)
			Else
				If CStr(m_gBaseInfo.gTotal2.Total2Start) <= Format(Now, "yyyy/MM/dd") And Format(Now, "yyyy/MM/dd") <= CStr(m_gBaseInfo.gTotal2.Total2End) Then
					strKikan = m_gBaseInfo.gTotal2.Total2Title
					strKikanHani = m_gBaseInfo.gTotal2.Total2Title.Substring(0, 1) & "_" & VB.Month(Now)
				Else
					If CStr(m_gBaseInfo.gTotal3.Total3Start) <= Format(Now, "yyyy/MM/dd") And Format(Now, "yyyy/MM/dd") <= CStr(m_gBaseInfo.gTotal3.Total3End) Then
						strKikan = m_gBaseInfo.gTotal3.Total3Title
						strKikanHani = m_gBaseInfo.gTotal3.Total3Title.Substring(0, 1) & "_" & VB.Month(Now)
					Else
						If CStr(m_gBaseInfo.gTotal4.Total4Start) <= Format(Now, "yyyy/MM/dd") And Format(Now, "yyyy/MM/dd") <= CStr(m_gBaseInfo.gTotal4.Total4End) Then
							strKikan = m_gBaseInfo.gTotal4.Total4Title
							strKikanHani = m_gBaseInfo.gTotal4.Total4Title.Substring(0, 1) & "_" & VB.Month(Now)
						Else
							' If no range covers today, an error box is shown and the function
							' returns before anything is inserted.
							MessageBox.Show("基本ソフトの「クラス別月別集計」の範囲を確認してください。", "貸出返却エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
							lbl_siryoumei.Text = ""
							Exit Function
						End If
					End If
				End If
			End If
		End If
		strSQL = strSQL & "@Kikan,@KikanHani,@Jikan)"
		
		If Cn.State = ConnectionState.Closed Then
			Cn.ConnectionString = m_Connection
			SQL.Connection = Cn
			Cn.Open()
		End If
		
		'''貸出中テーブルを更新
		oDa = New System.Data.SqlClient.SqlDataAdapter(strSQL, Cn)
		' The INSERT runs as the adapter's SelectCommand, and Fill executes it. Because oDa is
		' ByRef, the caller's variable receives this adapter.
		oDa.SelectCommand.Parameters.AddWithValue("@BooksCode", txt_BooksCode.Text)
		oDa.SelectCommand.Parameters.AddWithValue("@GuestCode", txt_GuestCode.Text)
		oDa.SelectCommand.Parameters.AddWithValue("@Gakka", lbl_Gakka.Text)
		oDa.SelectCommand.Parameters.AddWithValue("@Gakunen", strGakunen)
		oDa.SelectCommand.Parameters.AddWithValue("@Class", lbl_Class.Text)
		oDa.SelectCommand.Parameters.AddWithValue("@Kikan", strKikan)
		oDa.SelectCommand.Parameters.AddWithValue("@KikanHani", strKikanHani)
		oDa.SelectCommand.Parameters.AddWithValue("@Jikan", m_strBeforeTime)
		oDa.Fill(dtSet, "貸出中")
		
		'クラス生徒DB自動同時処理
		Cn.Close()
		
		
		'''''基本設定で「取り消し」が使用可となっているか
		If Flg_Cancel = 1 Then btu_Torikesi.Enabled = True
		
		'''''''''''''''''情報保護
		If m_gBaseInfo.Information_Protect = True Then
			' With Information_Protect, the name and title are masked both on screen and in
			' m_strBeforeSimei.
			Label1.Text = "********"
			lbl_siryoumei.Text = "****************"
			m_strBeforeSimei = "********"
		Else
			Label1.Text = txt_Simei.Text
			lbl_siryoumei.Text = lbl_BookName.Text
			m_strBeforeSimei = Label1.Text
		End If
		
		Label2.Text = "さんが"
		lbl_action.Text = m_LOCAL_MSG(13)
		m_strBeforeGuest = txt_GuestCode.Text
		
		txt_BooksCode.Text = ""
		' Locking the guest box keeps the same guest for the following items. SerachRental,
		' SerachRental_K and Serach_Same check ReadOnly to decide which box to clear.
		txt_GuestCode.ReadOnly = True
		txt_GuestCode.Enabled = False
		txt_GuestCode.TabStop = False
		btn_Search.Enabled = False
		
		Cn.ConnectionString = m_Connection
		'''''''''''''''予約自動削除
		
		'UPGRADE_WARNING: オブジェクト delRiyousya の既定プロパティを解決できませんでした。
		'UPGRADE_WARNING: オブジェクト delId の既定プロパティを解決できませんでした。
		delRiyousya = m_strBeforeGuest
		' delRiyousya and delId are read by delYoyaku, so they must be set before Start.
		delId = Id
		' Join blocks until delYoyaku finishes, so the counts read below already reflect its work.
		thrdelYoyaku.Start()
		thrdelYoyaku.Join()
		
		'''''''''''''''''最後の処理日を取得
		m_strBeforeSyoribi = Nitiji_K
		m_strBeforeSyori = lbl_Proc.Text
		'''''''''''''本日貸出数を取得
		txt_Rental.Text = Format(m_clsResql.getRentalDataCount_Today(m_Connection, Nothing), "#,##0")
		
		' txt_Rental comes from m_clsResql, while txt_Return comes from this form's
		' getReturnDataCount.
		txt_Return.Text = Format(Me.getReturnDataCount(Nothing), "#,##0")
		If txt_AllCode.Visible = True Then
			txt_AllCode.Focus()
		Else
			txt_BooksCode.Focus()
		End If
		
	End Function
	
End Class
