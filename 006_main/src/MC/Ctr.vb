' Moves keyboard focus through a form's tab order on Enter and arrow keys, passing over read-only
' TextBox controls and named exceptions. It also finds a control by name among a parent's
' descendants and reads two flag columns from the Ｔ＿基本情報 table. Move_Enter picks a direction, lets
' NextControl step the focus, then switches the system beep off. FindControl delegates to the
' recursive SearchCtrl, which hands the match back through a ByRef argument. Each flag reader
' opens a connection, compares one value with 1 and closes the reader and connection in Finally.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Data.SqlClient

Namespace MC
''' <summary>
''' <para>作成日：2013/04/12</para>
''' <para>コントロール操作</para>
''' </summary>
''' <remarks></remarks>
Module Ctr

    ''' <summary>
    ''' Win32 call, used here with SPI_SETBEEP and a uParam of 0 to turn the system beep off; a
    ''' fuWinIni of 0 means the change is neither saved to the user profile nor broadcast.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "user32" (ByVal uAction As UInteger, ByVal uParam As UInteger, <MarshalAs(UnmanagedType.LPStr)> ByVal lpvParam As String, ByVal fuWinIni As UInteger) As Boolean
    Private SPI_SETBEEP As UInteger = Convert.ToUInt32(&H2)

    ''' <summary>
    ''' エンターでカーソル移動をする
    ''' </summary>
    ''' <param name="frm"></param>
    ''' <param name="Shift"></param>
    ''' <param name="KeyCode"></param>
    ''' <param name="NotMoveEnterCtl"></param>
    ''' <remarks></remarks>
    Sub Move_Enter(ByVal frm As Form, ByVal KeyCode As Keys, Optional ByVal Shift As Boolean = False, Optional ByVal NotMoveEnterCtl() As String = Nothing)
        Dim i As Integer
        Dim Ctrl As Control
        Dim bTab As Boolean
        ' Keys.Return has the same value as Keys.Enter, so every Enter passes. Direction comes
        ' from Shift, except that Up always moves backward.
        If KeyCode = Keys.Enter Or (KeyCode = Keys.Return And Shift = True) Or KeyCode = Keys.Down Or KeyCode = Keys.Up Then
            If Shift = False And KeyCode <> Keys.Up Then
                bTab = True
                Ctrl = NextControl(frm, bTab)
                ' Each name is compared once, in list order, with the control just reached; a
                ' match moves focus one more step, and the new control is checked only against
                ' later names. Example: with {"A","B"}, landing on B matches at index 1, focus
                ' moves on, and if it reaches A it stays there.
                If Not IsNothing(NotMoveEnterCtl) Then
                    For j As Integer = 0 To NotMoveEnterCtl.Length - 1
                        If Ctrl.Name = NotMoveEnterCtl(j) Then
                            Ctrl = NextControl(frm, bTab)
                        End If
                    Next
                End If
            Else
                bTab = False
                Ctrl = NextControl(frm, bTab)
                If Not IsNothing(NotMoveEnterCtl) Then
                    ' Backward moves walk the list from its last entry to its first, so the same
                    ' rule runs in reverse order.
                    For i = NotMoveEnterCtl.Length - 1 To 0 Step -1
                        If Ctrl.Name = NotMoveEnterCtl(i) Then
                            Ctrl = NextControl(frm, bTab)
                        End If
                    Next
                End If
            End If
            ' Runs for every handled key; other keys leave both the focus and the beep setting
            ' unchanged.
            SystemParametersInfo(SPI_SETBEEP, Convert.ToUInt32(False), Nothing, Convert.ToUInt32(False))
        End If
    End Sub

    ''' <summary>
    ''' タイプにより、次のコントロールを返す
    ''' </summary>
    ''' <param name="frm">Form</param>
    ''' <param name="bFoward">前>「True」     次>「False」</param>
    ''' <returns>コントロール</returns>
    ''' <remarks></remarks>
    Private Function NextControl(ByVal frm As Form, ByVal bFoward As Boolean) As Control
        Dim ctl As Control

        ' SelectNextControl uses tab stops only, includes nested controls and wraps at the end, so
        ' this repeats until focus rests on something other than a read-only TextBox; if every
        ' stop is a read-only TextBox, the loop never exits.
        Do
            frm.SelectNextControl(frm.ActiveControl, bFoward, True, True, True)
            ctl = frm.ActiveControl
            ' Matches the exact type name, so a class derived from TextBox has another name and is
            ' accepted even when read-only.
            Select Case ctl.GetType.Name
                Case "TextBox"
                    Dim txt As TextBox = ctl
                    If Not txt.ReadOnly Then
                        Exit Do
                    End If

                Case Else
                    Exit Do

            End Select
        Loop
        Return ctl

    End Function

    ''' <summary>
    ''' Ctrlを検索して返す
    ''' </summary>
    ''' <param name="ParentsCtrl">入れ子内含める親コントロール</param>
    ''' <param name="FindCtrlName">検索したい名称</param>
    ''' <returns>Control 無い場合はNothing</returns>
    ''' <remarks></remarks>
    Function FindControl(ByRef ParentsCtrl As Control, ByVal FindCtrlName As String) As Control
        Dim retCtrl As Control = Nothing
        If SearchCtrl(ParentsCtrl, FindCtrlName, retCtrl) = True Then
            Return retCtrl
        Else
            Return Nothing
        End If
    End Function

    Private Function SearchCtrl(ByVal ParentsCtrl As Control, _
                                ByVal FindCtrlName As String, _
                                ByRef FindCtrl As Control) As Boolean
        Dim Ctrl As Control
        Dim counts As Integer = ParentsCtrl.Controls.Count
        Dim i As Integer
        Dim retFlg As Boolean = False
        ' Only descendants are searched, never ParentsCtrl itself. A child's name is tested first,
        ' and on a miss its own children are searched before the next sibling, so with duplicate
        ' names the first one met in this depth-first order is returned.
        For i = 0 To counts - 1
            Ctrl = ParentsCtrl.Controls(i)
            If FindCtrlName = Ctrl.Name Then
                retFlg = True
                FindCtrl = Ctrl
                Exit For
            Else
                If Ctrl.Controls.Count > 0 Then
                    'コントロールが有る場合、再帰
                    If SearchCtrl(Ctrl, FindCtrlName, FindCtrl) = True Then
                        retFlg = True
                        Exit For
                    End If
                End If
            End If
        Next
        Return retFlg
    End Function
    ''設定マスタからCD有無を検索するメソッド
    Public Function GetCD_FLG() As Boolean
        Dim dr As SqlDataReader = Nothing
        Dim cn As SqlConnection = New SqlConnection
        Dim com As SqlCommand = New SqlCommand
        Dim sql As String = "SELECT CD有無 "
        sql += "FROM Ｔ＿基本情報"

        Try


            ' The result of Read is not checked. If the table has no rows, reading the column
            ' throws and the Catch returns False, just as it does for a connection or query error.
            ' Only the first row counts: 1 gives True, any other value False.
            cn.ConnectionString = GetServerConnection()
            com.Connection = cn
            com.CommandText = sql
            cn.Open()
            dr = com.ExecuteReader
            dr.Read()
            If dr("CD有無") = 1 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        Finally

            ' Finally also runs after the Return statements above, so the reader is closed before
            ' the connection on every path.
            If dr IsNot Nothing Then
                dr.Close()
            End If

            If cn IsNot Nothing Then
                cn.Close()
            End If
        End Try

    End Function

    '特定の学校の場合、
    '返却完了画面を表示しないmethod
    Public Function GetCute_CD_FLG() As Boolean

        Dim dr As SqlDataReader = Nothing
        Dim cn As SqlConnection = New SqlConnection
        Dim com As SqlCommand = New SqlCommand
        Dim sql As String = "SELECT Cute_CD "
        sql += "FROM Ｔ＿基本情報"

        Try


            ' Same steps as GetCD_FLG, on the Cute_CD column: 1 in the first row gives True, while
            ' any other value, no rows or any exception gives False.
            cn.ConnectionString = GetServerConnection()
            com.Connection = cn
            com.CommandText = sql
            cn.Open()
            dr = com.ExecuteReader
            dr.Read()
            If dr("Cute_CD") = 1 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        Finally

            If dr IsNot Nothing Then
                dr.Close()
            End If

            If cn IsNot Nothing Then
                cn.Close()
            End If
        End Try

    End Function

End Module
End Namespace
