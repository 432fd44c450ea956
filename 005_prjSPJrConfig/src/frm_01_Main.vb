' Edits a set of numeric flags, a password and a database folder on a Windows Forms screen, and
' saves them as SpJrConfig.xml in the program's startup folder. A caller fills the screen through
' the public properties, whose setters store each value in SpJrConfig and set the matching
' control. The user then picks the database folder in one of three ways: a network scan through
' the WinNT directory provider for computers sharing the database file, a folder dialog, or the
' local install path read from the registry. txt_UseDir_Backup is shared by these handlers so that
' turning network mode off and on restores the last network path. btn_Set checks the folder and
' calls SetConfigData, which reads every value back through the getters into XML, and then closes
' the form through the exit prompt.
#Region "Imports"
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml
#End Region

''' <summary>
''' This is the settings form. Each public flag property writes SpJrConfig and the matching control
''' when set, but its getter reads the control, so the saved XML reflects what is on screen.
''' ConfigPass, Rireki and Flg_RentRireki are the exceptions.
''' </summary>
Public Class frm_01_Main

#Region "クラス変数定義"

    ''' <summary>パス</summary>
    Private Const MAX_PATH As Integer = 260
    ''' <summary>変更ボタン用にデータベースフォルダを保存する変数</summary>
    Private txt_UseDir_Backup As String

#End Region

#Region "MSを呼び出した時の関数"
    ''' <summary>
    ''' Win32 MoveWindow from user32 takes a window handle, a position and size in pixels, and a
    ''' nonzero bRepaint that asks for a repaint after the move.
    ''' </summary>
    Private Declare Function MoveWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal x As Integer, ByVal y As Integer, _
                                          ByVal nWidth As Integer, ByVal nHeight As Integer, _
                                          ByVal bRepaint As Integer) As Integer
#End Region

#Region "MS'フォルダブラウスダイアログを呼び出す"
    ''' <summary>
    ''' オブジェクトタイプの変数を型を指定して初期化
    ''' </summary>
    Public Structure BROWSEINFO
        ''' <summary>
        ''' The fields stay in the order the native structure expects, because a VB Structure is
        ''' marshalled sequentially; reordering or retyping one shifts every later field that
        ''' SHBrowseForFolder reads.
        ''' </summary>
        Public hwndOwner As System.IntPtr
        Public pidlRoot As CSIDL
        Public pszDisplayName As String
        Public lpszTitle As String
        ''' <summary>
        ''' Holds BIF values combined with Or, which the Flags attribute allows; for example
        ''' DONTGOBELOWDOMAIN Or RETURNFSANCESTORS is 2 + 8 = 10, the value the parameterless
        ''' overload passes.
        ''' </summary>
        Public ulFlags As BIF
        Public lpfn As Integer
        Public lParam As Integer
        Public iImage As Integer
    End Structure

    ''' <summary>
    '''  SHBrowseForFolder で使用する
    ''' </summary>
    <Flags()> _
    Public Enum BIF As Integer
        ''' <summary>ファイルシステムディレクトリのみを返します</summary>
        RETURNONLYFSDIRS = 1
        ''' <summary>ドメインのルート下では、ダイアログボックスを展開しません</summary>
        DONTGOBELOWDOMAIN = 2
        ''' <summary>ステータスエリアにテキストを表示します</summary>
        STATUSTEXT = 4
        ''' <summary>選択の "正しいもの" を定義し、ルートをシェル名前空間の下のコントロールパネルに制限します</summary>
        RETURNFSANCESTORS = 8
        ''' <summary>編集フィールドコントロールを追加します</summary>
        EDITBOX = 16
        ''' <summary>[OK] ボタンを押すことができるのは、ユーザーが有効な名前を入力した場合だけです</summary>
        VALIDATE = 32
        ''' <summary>新しいユーザーインターフェイスを表示します</summary>
        USENEWUI = 64
        ''' <summary>コンピュータのみを表示します</summary>
        BROWSEFORCOMPUTER = 4096
        ''' <summary>プリンタのみを表示します</summary>
        BROWSEFORPRINTER = 8192
        ''' <summary>ブラウズダイアログボックスに、ファイルだけではなくファイルオブジェクトを含みます</summary>
        BROWSEINCLUDEFILES = 16384
    End Enum
    ''' <summary>
    ''' 特殊フォルダの定数
    ''' CSIDL_LIBRARY（93/0x5D）- Windows7 
    ''' C:\Documents and Settings\（ユーザー名）\ スタートメニュー\プログラム\マイライブラリ  
    ''' CSIDL_COMPUTERSNEARME（94/0x5E）- Windows7 
    ''' C:\Documents and Settings\（ユーザー名）\ スタートメニュー\ネットワーク\付近のコンピュータ
    ''' </summary>
    Public Enum CSIDL As Integer
        ''' <summary>デスクトップ</summary>
        DESKTOP = 0
        ''' <summary>プログラムフォルダ</summary>
        PROGRAMS = 2
        ''' <summary>コントロールパネル</summary>
        CONTROLS = 3
        ''' <summary>プリンタフォルダ</summary>
        PRINTERS = 4
        ''' <summary>マイドキュメントフォルダ</summary>
        PERSONAL = 5
        FAVORITES = 6
        STARTUP = 7
        RECENT = 8
        SENDTO = 9
        BITBUCKET = 10
        STARTMENU = 11
        ''' <summary>デスクトップフォルダ</summary>
        DESKTOPDIRECTORY = 16
        ''' <summary>マイコンピュータフォルダ</summary>
        DRIVES = 17
        ''' <summary>ネットワークコンピュータフォルダ</summary>
        NETWORK = 18
        NETHOO = 19
        FONTS = 20
        TEMPLATES = 21
    End Enum
    ''' <summary>
    ''' 「Windows フォルダー参照」のダイアログボックスを表示
    ''' </summary>
    Private Declare Function SHBrowseForFolder Lib "shell32.dll" Alias "SHBrowseForFolderA" _
    (ByRef lpBROWSEINFO As BROWSEINFO) As IntPtr

    ''' <summary>
    ''' ITEMIDLIST 構造体へのポインタとして識別されるファイルシステムパスをバッファーに返す
    ''' </summary>
    Private Declare Function SHGetPathFromIDList Lib "shell32.dll" Alias "SHGetPathFromIDListA" _
    (ByVal pidl As IntPtr, ByVal pszPath As StringBuilder) As Integer

    ''' <summary>
    ''' シェルのメモリタスクを解放
    ''' </summary>
    Private Declare Sub CoTaskMemFree Lib "ole32.dll" Alias "CoTaskMemFree" _
    (ByVal pv As IntPtr)


#End Region

#Region "シェルの「フォルダーの参照」ダイアログボックスを表示(メソッド)"
    ''' <summary>
    ''' シェルの「フォルダーの参照」ダイアログボックスを表示
    ''' </summary>
    Public Function BrowseForFolder() As String
        '第３引数 : BIF.DONTGOBELOWDOMAIN,  - 自分で作られたサーバーを検索可能
        '　　　　   BIF.RETURNONLYFSDIRS    - Cドライブの直下のフォルダが表示される
        '　　　　   BIF.RETURNFSANCESTORS   - 検索不可
        '　　　　   BIF.DONTGOBELOWDOMAIN  Or BIF.RETURNFSANCESTORS   - 一度サーバーを検索し戻ってくる
        Return BrowseForFolder("「School PRO Ver5」基本ソフトのフォルダを指定してください。", CSIDL.NETWORK, BIF.DONTGOBELOWDOMAIN Or BIF.RETURNFSANCESTORS)
    End Function

    ''' <summary>
    ''' シェルの「フォルダーの参照」ダイアログボックスを表示
    ''' </summary>
    ''' <param name="lpszTitle">表示する文字列</param>
    ''' <param name="pidlRoot">ルートのキーコード 1. CSIDL（特殊フォルダの定数）オプション</param>
    ''' <param name="ulFlags">オプションフラグ</param>
    Public Function BrowseForFolder(ByVal lpszTitle As String, ByVal pidlRoot As CSIDL, ByVal ulFlags As BIF) As String
        ' New on a Structure zero-fills it, so lpfn, lParam and iImage stay 0 and pszDisplayName
        ' stays Nothing; only the four fields set below are given values.
        Dim BRWINFO As New BROWSEINFO

        With BRWINFO
            ' Using this form's handle as owner keeps the dialog on top of the form for the
            ' duration of the call.
            .hwndOwner = Me.Handle

            'collapse by default
            .pidlRoot = pidlRoot

            'set the title
            .lpszTitle = lpszTitle

            'flags
            .ulFlags = ulFlags
        End With

        Dim updateInfoPointer As IntPtr
        ' newFolder is assigned only when a folder comes back, so a cancelled dialog makes the
        ' function return Nothing rather than an empty string.
        Dim newFolder As String

        ' The call blocks until the dialog closes; BRWINFO goes ByRef, and a plain Declare
        ' marshals strings as ANSI, which matches the A entry point.
        updateInfoPointer = SHBrowseForFolder(BRWINFO)

        ' A zero pointer means nothing was chosen. Any other value is an item ID list allocated
        ' for the caller: its path is copied into a MAX_PATH buffer first, and only then is the
        ' list freed with CoTaskMemFree, since freeing first would leave SHGetPathFromIDList
        ' reading released memory.
        If Not updateInfoPointer.Equals(IntPtr.Zero) Then
            'we got something back

            Dim sInfoString As New StringBuilder(MAX_PATH)

            'get the string path from the InforPointer location back
            SHGetPathFromIDList(updateInfoPointer, sInfoString)

            'free the allocated memory.
            CoTaskMemFree(updateInfoPointer)

            'convert the stringbuilder to a reg string value
            newFolder = sInfoString.ToString
        Else
            'nothing
        End If

        Return newFolder
    End Function
#End Region

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    Public Sub New()
        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

#Region "Configxmlタグ変数"
    ''' <summary>
    ''' Configxmlタグ用構造体
    ''' </summary>
    Public Structure Type_SpJrConfig
        ''' <summary>Modeの値の格納場所</summary>
        Dim Mode As Long
        ''' <summary>貸出返却処理のＯＫ印</summary>
        Dim Flg_RentReturn As Long
        ''' <summary>貸出履歴表示ＯＫ印</summary>
        Dim Rireki As Long
        ''' <summary>印刷ＯＫ印</summary>
        Dim Flg_Print As Long
        ''' <summary>予約ＯＫ印</summary>
        Dim Flg_Yoyaku As Long
        ''' <summary>実績ＯＫ印</summary>
        Dim Flg_Jisseki As Long
        ''' <summary>書名表示ＯＫ印</summary>
        Dim Flg_BookName As Long
        ''' <summary>実績ＯＫ印２</summary>
        Dim Flg_Jisseki2 As Long
        ''' <summary>生徒表示ＯＫ印</summary>
        Dim Flg_SeitoName As Long
        ''' <summary>返却予定日変更ＯＫ印</summary>
        Dim Flg_YmdRep As Long
        ''' <summary>取消ＯＫ印</summary>
        Dim Flg_Cancel As Long
        ''' <summary>利用者番号表示ＯＫ印</summary>
        Dim Flg_StudentID As Long
        ''' <summary>世界旅行ＯＫ印</summary>
        Dim Flg_Wor As Long
        ''' <summary>世界旅行表示の最長端色</summary>
        Dim PenColor As Long
        ''' <summary>図モードＯＫ印</summary>
        Dim Img_OK_On As Long
        ''' <summary>環境設定パスワード</summary>
        Dim ConfigPass As String
        ''' <summary>データベースを使用するフォルダ</summary>
        Dim UseMstDir As String
        '★【２０１４/７/2】 【№２１８】 SPJr5の環境設定にも予約者名非表示の項目を追加
        ''' <summary>予約者名表示</summary>
        Dim Flg_Yayakumei As Long
        '★【２０１８/８/２７】 【№５２５】 Jr用Configにキューテイの項目を追加
        ''' <summary>CuteLibrary</summary>
        Dim Flg_CuteLibrary As Long
        ''' <summary>バーコードの開始位置</summary>
        Dim Cl_StartPos As Long
        ''' <summary>バーコードの文字数</summary>
        Dim Cl_WordCnt As Long
        '★【２０２０/３/1】 【№１２６７】　個人実績表示を許可する場合、かつ、貸出履歴が表示できる場合に貸出履歴ＯＫ印を表示。
        ''' <summary>貸出履歴ＯＫ印</summary>
        Dim Flg_RentRireki As Long
    End Structure

    ''' <summary>Configxmlタグ用変数</summary>
    Public SpJrConfig As Type_SpJrConfig

    ''' <summary>Formインスタンス</summary>
    Private Shared _Instance As frm_01_Main

#Region "Configxml_各変数設定"
    ''' <summary>
    ''' 貸出履歴表示ＯＫ印-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Flg_RentRireki() As Long
        Set(ByVal value As Long)
            ' Flg_RentRireki and Rireki both drive Chk_RirekiOK, so whichever setter is called
            ' last decides the box, while each getter returns its own value from SpJrConfig. The box is
            ' hidden in the designer, so the user cannot change it here.
            SpJrConfig.Flg_RentRireki = value
            ' Only 0 and 1 move the check box; any other value is still stored in SpJrConfig but
            ' leaves Chk_RirekiOK as it was.
            Select Case value
                Case 0 '禁止
                    Chk_RirekiOK.Checked = False
                Case 1 '実行
                    Chk_RirekiOK.Checked = True
            End Select
        End Set

        '★【２０２０/3/1】 【№１２６７】　個人実績表示を許可する場合、かつ、貸出履歴が表示できる場合に貸出履歴ＯＫ印を表示。
        Get
            ' Returns the stored value and not Chk_RirekiOK, so this property still reports its
            ' own setter's value after Rireki has changed the box.
            Return SpJrConfig.Flg_RentRireki
        End Get
    End Property
    ''' <summary>
    ''' Modeの値設定-Set
    ''' </summary>
    ''' <value>1 or 0</value>
    Public Property Mode() As Long
        Set(ByVal value As Long)
            ' The raw value is stored first. 0 selects RB_School1 and 1 selects RB_School2; any
            ' other value is kept only in SpJrConfig and leaves both buttons as they were.
            SpJrConfig.Mode = value
            Select Case value
                Case 0 'ひらがな版
                    RB_School1.Checked = True
                Case 1 '漢字版
                    RB_School2.Checked = True
            End Select
        End Set
        Get
            ' Mode is rebuilt from the radio buttons, so SetConfigData writes whichever button is
            ' selected at save time, even if the setter stored something else.
            If True = RB_School1.Checked Then
                Return 0
            ElseIf True = RB_School2.Checked Then
                Return 1
            Else
            End If
        End Get
    End Property

    ''' <summary>
    ''' 貸出返却処理のＯＫ印-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Flg_RentReturn() As Long
        Set(ByVal value As Long)
            ' Follows the shared 0/1 rule: 0 clears Chk_RentalOK, 1 checks it, and other values
            ' reach only SpJrConfig.
            SpJrConfig.Flg_RentReturn = value
            Select Case value
                Case 0 '禁止
                    Chk_RentalOK.Checked = False
                Case 1 '実行
                    Chk_RentalOK.Checked = True
            End Select
        End Set
        Get
            ' Checked maps to 1 and unchecked to 0, so a stored 2 comes back as 0 or 1 depending
            ' on what the box shows.
            If True = Chk_RentalOK.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' 貸出履歴表示ＯＫ印（不都合あり？）-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Rireki() As Long
        Set(ByVal value As Long)
            SpJrConfig.Rireki = value
            Select Case value
                Case 0 '禁止
                    Chk_RirekiOK.Checked = False
                Case 1 '実行
                    Chk_RirekiOK.Checked = True
            End Select
        End Set
        Get
            Return SpJrConfig.Rireki
        End Get
    End Property
    ''' <summary>
    ''' 印刷ＯＫ印-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Flg_Print() As Long
        Set(ByVal value As Long)
            ' For example, setting 1 stores 1 and checks Chk_PrintOK, and the getter then reports
            ' 1 until the user clears the box.
            SpJrConfig.Flg_Print = value
            Select Case value
                Case 0 '禁止
                    Chk_PrintOK.Checked = False
                Case 1 '実行
                    Chk_PrintOK.Checked = True
            End Select
        End Set
        Get
            If True = Chk_PrintOK.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' 予約ＯＫ印-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Flg_Yoyaku() As Long
        Set(ByVal value As Long)
            SpJrConfig.Flg_Yoyaku = value
            Select Case value
                Case 0 '禁止
                    Chk_YoyakuOK.Checked = False
                Case 1 '実行
                    Chk_YoyakuOK.Checked = True
            End Select
        End Set
        Get
            If True = Chk_YoyakuOK.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' 実績ＯＫ印-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Flg_Jisseki() As Long
        Set(ByVal value As Long)
            SpJrConfig.Flg_Jisseki = value
            Select Case value
                Case 0 '禁止
                    Chk_JissekiOK.Checked = False
                Case 1 '実行
                    Chk_JissekiOK.Checked = True
            End Select
        End Set
        Get
            If True = Chk_JissekiOK.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' 書名表示ＯＫ印-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Flg_BookName() As Long
        Set(ByVal value As Long)
            ' Flg_BookName drives Chk_JissekiBookNameOK, a control whose name differs from the
            ' property; the XML tag uses the property name.
            SpJrConfig.Flg_BookName = value
            Select Case value
                Case 0 '禁止
                    Chk_JissekiBookNameOK.Checked = False
                Case 1 '実行
                    Chk_JissekiBookNameOK.Checked = True
            End Select
        End Set
        Get
            If True = Chk_JissekiBookNameOK.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' 実績ＯＫ印２-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Flg_Jisseki2() As Long
        Set(ByVal value As Long)
            SpJrConfig.Flg_Jisseki2 = value
            Select Case value
                Case 0 '禁止
                    Chk_JissekiOK2.Checked = False
                Case 1 '実行
                    Chk_JissekiOK2.Checked = True
            End Select
        End Set
        Get
            If True = Chk_JissekiOK2.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' 生徒表示ＯＫ印-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Flg_SeitoName() As Long
        Set(ByVal value As Long)
            ' Flg_SeitoName drives Chk_JissekiSeitoNameOK, and Flg_StudentID further down drives
            ' Chk_UserNoOK, so tags and controls do not share names.
            SpJrConfig.Flg_SeitoName = value
            Select Case value
                Case 0 '禁止
                    Chk_JissekiSeitoNameOK.Checked = False
                Case 1 '実行
                    Chk_JissekiSeitoNameOK.Checked = True
            End Select
        End Set
        Get
            If True = Chk_JissekiSeitoNameOK.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' 返却予定日変更ＯＫ印-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Flg_YmdRep() As Long
        Set(ByVal value As Long)
            ' Flg_YmdRep is paired with Chk_YoteiOK under the same 0/1 rule.
            SpJrConfig.Flg_YmdRep = value
            Select Case value
                Case 0 '禁止
                    Chk_YoteiOK.Checked = False
                Case 1 '実行
                    Chk_YoteiOK.Checked = True
            End Select
        End Set
        Get
            If True = Chk_YoteiOK.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' 取消ＯＫ印-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Flg_Cancel() As Long
        Set(ByVal value As Long)
            SpJrConfig.Flg_Cancel = value
            Select Case value
                Case 0 '禁止
                    Chk_CancelOK.Checked = False
                Case 1 '実行
                    Chk_CancelOK.Checked = True
            End Select
        End Set
        Get
            If True = Chk_CancelOK.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' 利用者番号表示ＯＫ印-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Flg_StudentID() As Long
        Set(ByVal value As Long)
            SpJrConfig.Flg_StudentID = value
            Select Case value
                Case 0 '禁止
                    Chk_UserNoOK.Checked = False
                Case 1 '実行
                    Chk_UserNoOK.Checked = True
            End Select
        End Set
        Get
            If True = Chk_UserNoOK.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' 世界旅行表示の最長端色-Set
    ''' </summary>
    ''' <value>1 or 0</value>
    Public Property PenColor() As Long
        Set(ByVal value As Long)
            ' Value n from 0 to 7 checks RB_Color(n+1), so 3 checks RB_Color4. Values outside that
            ' range check nothing and stay only in SpJrConfig.
            SpJrConfig.PenColor = value
            Select Case value
                Case 0 '赤
                    RB_Color1.Checked = True
                Case 1 '黒
                    RB_Color2.Checked = True
                Case 2 '青
                    RB_Color3.Checked = True
                Case 3 '水色
                    RB_Color4.Checked = True
                Case 4 '緑
                    RB_Color5.Checked = True
                Case 5 'ピンク
                    RB_Color6.Checked = True
                Case 6 '白
                    RB_Color7.Checked = True
                Case 7 '黄色
                    RB_Color8.Checked = True
            End Select
        End Set
        Get
            ' Reverses the setter mapping by testing the buttons in order, and the first checked
            ' button wins; with RB_Color4 selected the getter returns 3.
            If True = RB_Color1.Checked Then
                Return 0
            ElseIf True = RB_Color2.Checked Then
                Return 1
            ElseIf True = RB_Color3.Checked Then
                Return 2
            ElseIf True = RB_Color4.Checked Then
                Return 3
            ElseIf True = RB_Color5.Checked Then
                Return 4
            ElseIf True = RB_Color6.Checked Then
                Return 5
            ElseIf True = RB_Color7.Checked Then
                Return 6
            ElseIf True = RB_Color8.Checked Then
                Return 7
            Else
            End If
        End Get
    End Property
    ''' <summary>
    ''' 図モードＯＫ印-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Img_OK_On() As Long
        Set(ByVal value As Long)
            ' Img_OK_On follows the same 0/1 rule with Chk_ImgOK.
            SpJrConfig.Img_OK_On = value
            Select Case value
                Case 0 '禁止
                    Chk_ImgOK.Checked = False
                Case 1 '実行
                    Chk_ImgOK.Checked = True
            End Select
        End Set
        Get
            If True = Chk_ImgOK.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' 環境設定パスワード-Set
    ''' </summary>
    ''' <value>文字列</value>
    Public Property ConfigPass() As String
        Set(ByVal Value As String)
            ' The password is stored exactly as given, including an empty string.
            SpJrConfig.ConfigPass = Value
            ' Only a non-empty password touches the screen. It enables GB_AutoPCSearch exactly
            ' when Chk_NetworkOK is checked, which can override what UseMstDir set for that group,
            ' so calling ConfigPass after UseMstDir leaves the group following the check box.
            If Len(Value) > 0 Then
                Select Case Chk_NetworkOK.Checked
                    Case False
                        GB_AutoPCSearch.Enabled = False
                    Case True
                        GB_AutoPCSearch.Enabled = True
                End Select
            End If
        End Set
        Get
            ' Unlike most flag properties, the password is read from SpJrConfig and not from a
            ' control, so it changes only through this setter.
            ConfigPass = SpJrConfig.ConfigPass
        End Get
    End Property
    ''' <summary>
    ''' データベースを使用するフォルダ-Set
    ''' </summary>
    ''' <value>文字列</value>
    Public Property UseMstDir() As String
        Set(ByVal Value As String)
            ' The text box gets the value at once, and the getter returns it unchanged until the
            ' user or another handler edits txt_UseDir.
            SpJrConfig.UseMstDir = Value
            txt_UseDir.Text = Value

            ' A double backslash marks a network path such as \\PC01\SpJr5\. Such a path is
            ' remembered in txt_UseDir_Backup and switches network mode on with both search groups
            ' enabled.
            If InStr(Value, "\\") > 0 Then
                txt_UseDir_Backup = Value
                ' The backup is assigned before the check box because checking it raises
                ' Chk_NetworkOK_CheckedChanged, which copies txt_UseDir_Backup back into
                ' txt_UseDir; in the other order an old or empty backup would overwrite the path
                ' just set.
                Chk_NetworkOK.Checked = True
                GB_AutoPCSearch.Enabled = True
                GB_NonAutoPCSearch.Enabled = True
            Else
                ' A local path disables both search groups but does not clear Chk_NetworkOK, so
                ' the box keeps its earlier state.
                GB_AutoPCSearch.Enabled = False
                GB_NonAutoPCSearch.Enabled = False
            End If

        End Set
        Get
            ' Because the text box is read here, a path chosen from the list view, the folder
            ' dialog or the network toggle is what SetConfigData saves.
            UseMstDir = txt_UseDir.Text
        End Get
    End Property

    '★【２０１４/３/７】 【№１４６】 Jr版"世界旅行"のチェックボックスを追加
    ''' <summary>
    ''' 世界旅行画面ＯＫ印-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Flg_Wor() As Long
        Set(ByVal value As Long)
            ' chk_Wor follows the 0/1 rule: 0 clears it and 1 checks it.
            SpJrConfig.Flg_Wor = value
            Select Case value
                Case 0 '禁止
                    chk_Wor.Checked = False
                Case 1 '実行
                    chk_Wor.Checked = True
            End Select
        End Set
        Get
            If True = chk_Wor.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property

    '★【２０１４/７/2】 【№２１８】 SPJr5の環境設定にも予約者名非表示の項目を追加
    ''' <summary>
    ''' 予約者名表示-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Flg_Yayakumei() As Long
        Set(ByVal value As Long)
            ' Drives chk_Yoyakumei, while the property name is also the tag SetConfigData writes,
            ' so renaming the property does not rename the control or the other way round.
            SpJrConfig.Flg_Yayakumei = value
            Select Case value
                Case 0 '禁止
                    chk_Yoyakumei.Checked = False
                Case 1 '実行
                    chk_Yoyakumei.Checked = True
            End Select
        End Set
        Get
            If True = chk_Yoyakumei.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Cute LibraryＯＫ印-Set
    ''' </summary>
    ''' <param name="value">1 or 0</param>
    Public Property Flg_CuteLibrary() As Long
        Set(ByVal value As Long)
            ' Besides the check box, this setter enables or disables the two barcode text boxes
            ' and their labels itself. Chk_CuteLibrary_CheckedChanged applies the same states when
            ' the box changes, so the two places must be kept in step.
            SpJrConfig.Flg_CuteLibrary = value
            Select Case value
                Case 0 '禁止
                    Chk_CuteLibrary.Checked = False
                    Txt_Cl_StartPos.Enabled = False
                    Txt_Cl_WordCnt.Enabled = False
                    Lbl_Cl1.Enabled = False
                    Lbl_Cl2.Enabled = False
                Case 1 '実行
                    Chk_CuteLibrary.Checked = True
                    Txt_Cl_StartPos.Enabled = True
                    Txt_Cl_WordCnt.Enabled = True
                    Lbl_Cl1.Enabled = True
                    Lbl_Cl2.Enabled = True
            End Select
        End Set
        Get
            ' Only the check box state is saved, not the enabled state of the text boxes.
            If True = Chk_CuteLibrary.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' バーコードの開始位置
    ''' </summary>
    ''' <value>1～</value>
    Public Property Cl_StartPos() As Long
        Get
            ' IIf evaluates both branches. An empty box yields 0, and any other text is converted
            ' implicitly to Long on return, so "3" gives 3.
            Return IIf(Txt_Cl_StartPos.Text = "", 0, Txt_Cl_StartPos.Text)
        End Get
        Set(ByVal Value As Long)
            ' Only SpJrConfig is written here and Txt_Cl_StartPos is left as it is, so the number
            ' saved is whatever the box holds at save time.
            SpJrConfig.Cl_StartPos = Value
        End Set
    End Property
    ''' <summary>
    ''' バーコードの文字数
    ''' </summary>
    ''' <value>1～</value>
    Public Property Cl_WordCnt() As Long
        Get
            ' Same rule as Cl_StartPos: an empty box is saved as 0, and digits are saved as their
            ' Long value.
            Return IIf(Txt_Cl_WordCnt.Text = "", 0, Txt_Cl_WordCnt.Text)
        End Get
        Set(ByVal Value As Long)
            ' As with Cl_StartPos, only SpJrConfig is updated; the text box is not.
            SpJrConfig.Cl_WordCnt = Value
        End Set
    End Property
    ''' <summary>
    ''' Formインスタンス-Set
    ''' </summary>
    ''' <value>frm_01_Mainインスタンス</value>
    Public Shared Property Instance() As frm_01_Main
        Get
            ' A missing or disposed form is replaced by a new one, so callers get a form that is
            ' not disposed; the Load handler also registers the running form here.
            If _Instance Is Nothing OrElse _Instance.IsDisposed Then
                _Instance = New frm_01_Main()
            End If
            Return _Instance
        End Get
        Set(ByVal value As frm_01_Main)
            ' Assigning replaces the shared reference without disposing the form it held before.
            _Instance = value
        End Set
    End Property
#End Region

#End Region

#Region "初期処理"
    ''' <summary>
    ''' 初期処理
    ''' </summary>
    Private Sub frm_01_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' KeyPreview lets the form receive key events before the focused control does.
        Me.KeyPreview = True 'キー操作
        ' Once the loaded form is registered, later reads of Instance return this form instead of
        ' creating another.
        Instance = Me
        Me.lbl_Message.Text = "検索中です..." + vbCrLf + "しばらくお待ちください。"
        ' The tooltip is taken from the path text at load time, so it shows the folder as it was
        ' then.
        Me.TT_ToolTip.SetToolTip(Me.txt_UseDir, Me.txt_UseDir.Text)

        'ListViewに行選択を追加
        Me.LV_NetWorkPC.FullRowSelect = True
        Me.Panel_Search.Visible = False
    End Sub
#End Region

#Region "閉じる時のイベント"
    ''' <summary>
    ''' 閉じる時のイベント
    ''' </summary>
    Private Sub frm_01_Main_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Every close goes through this prompt, including the one btn_Set makes after saving. Yes
        ' ends the whole application; No cancels the close and leaves the form open, with any file
        ' already written still in place.
        If MessageBox.Show( _
         "「School PRO 図書 Jr 環境設定」を終了しますか？", _
         "「School PRO 図書 Jr 環境設定」の終了確認", _
         MessageBoxButtons.YesNo, _
         MessageBoxIcon.Question, _
         MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
            ' Application.Exit closes all forms and stops the message loop, not just this window.
            Application.Exit()
        Else
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' 終了ボタン押下時のイベント
    ''' </summary>
    Private Sub btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Exit.Click
        ' Close raises frm_01_Main_Closing, so the exit prompt still appears.
        Me.Close()
    End Sub
#End Region

#Region "PC自動検索ボタンクリック"
    ''' <summary>
    ''' PC自動検索ボタンクリックイベント
    ''' </summary>
    Private Sub btn_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Search.Click
        Dim intX As Integer            'フォームの左座標
        Dim intY As Integer            'フォームの上座標

        Dim objProcess As System.Diagnostics.Process

        ' Centres a 440 by 160 area on the form: with Left 100 and Width 800, intX is 100 + (800 -
        ' 440) / 2 = 280. The Double from / is rounded on assignment, so a width of 801 gives
        ' 180.5, which rounds to 180.
        intX = Me.Left + ((Me.Width - 440) / 2)
        intY = Me.Top + ((Me.Height - 160) / 2)

        ' The progress program is started from the startup folder before the search; if it cannot
        ' be started, Process.Start throws before Try and the search does not run.
        objProcess = System.Diagnostics.Process.Start(Application.StartupPath & "\prjProgressBar.exe")
        Me.Cursor = Cursors.WaitCursor
        ' Old results are cleared, and the label and form are repainted now because the search
        ' below runs on the UI thread and blocks painting until it returns.
        Me.LV_NetWorkPC.Items.Clear()
        Me.lbl_Message.Refresh() '強制的に描画
        Me.Refresh()
        Try
            '自動検索ボタン押下時
            Call GetDomain()
        Finally
            ' The Finally block runs whether or not the directory search throws. CloseMainWindow
            ' asks the progress program to close, and when it returns False, as with a process
            ' that has no main window, the process is killed.
            If Not objProcess.CloseMainWindow() Then
                objProcess.Kill()
            End If
            ' Close and Dispose release this process object; the wait cursor is reset afterwards.
            objProcess.Close()
            objProcess.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' ドメインを取得
    ''' </summary>
    Private Function GetDomain()
        Dim OBJ_DirEnt As System.DirectoryServices.DirectoryEntry
        Dim OBJ_DirEnt_Child As System.DirectoryServices.DirectoryEntry
        ' "WinNT:" is the root of the WinNT directory provider, and its children are the domains
        ' and workgroups visible on the network.
        OBJ_DirEnt = New System.DirectoryServices.DirectoryEntry("WinNT:")

        For Each OBJ_DirEnt_Child In OBJ_DirEnt.Children
            'ドメイン取得
            Call GetPCName("WinNT://" & OBJ_DirEnt_Child.Name)
            OBJ_DirEnt_Child.Dispose()
        Next
        OBJ_DirEnt.Dispose()

    End Function
    ''' <summary>
    ''' PC名を取得
    ''' </summary>
    ''' <param name="IN_DOMAIN">ドメイン名称</param>
    Private Function GetPCName(ByVal IN_DOMAIN As String)
        Dim OBJ_DirEnt_Parent As System.DirectoryServices.DirectoryEntry
        Dim OBJ_DirEnt_Child As System.DirectoryServices.DirectoryEntry
        Dim IN_VER5 As String
        '★INTERNETからコンピュータが取得できず
        OBJ_DirEnt_Parent = New System.DirectoryServices.DirectoryEntry(IN_DOMAIN)
        ' A domain's children include several kinds of entry, and only those whose SchemaClassName
        ' is "Computer" are probed.
        For Each OBJ_DirEnt_Child In OBJ_DirEnt_Parent.Children
            'sSchemaClassNameがComputerなら（IISやファイルサーバーを持つコンピュータはComputerClass意外が返るため）
            If OBJ_DirEnt_Child.SchemaClassName = "Computer" Then
                'デフォルトファイルSP_xxvxx.mdbが見つかったら
                If (Len(Dir("\\" & OBJ_DirEnt_Child.Name & "\SpJr5\Sp_dbv50.mdb", 0) & "") > 0) Then
                    ' A computer is listed only if \\name\SpJr5\Sp_dbv50.mdb exists. Dir returns
                    ' an empty string otherwise, and appending "" turns a Nothing into an empty
                    ' string so that Len gives 0.
                    IN_VER5 = "○"
                    Me.LV_NetWorkPC.Items.Add(New ListViewItem(New String() {OBJ_DirEnt_Child.Name, Replace(IN_DOMAIN, "WinNT://", ""), IN_VER5}))
                End If
            End If
            OBJ_DirEnt_Child.Dispose()
        Next
        OBJ_DirEnt_Parent.Dispose()
    End Function
#End Region

#Region "手動検索クリックボタン"
    ''' <summary>
    ''' 手動検索クリックボタンイベント
    ''' </summary>
    Private Sub btn_Share_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Share_Search.Click
        '   ファイルを参照するダイアログボックスを表示する
        'SpJRバージョンチェック
        Dim objFBE As FolderBrowserDialog = New FolderBrowserDialog
        'ダイアログを表示する
        objFBE.Description = "「School PRO Ver5」基本ソフトのデータベースフォルダを指定してください。" 'フォルダーブラウザーのラベルコントロールに表示されるテキスト
        ' The dialog is rooted at the desktop and offers no button for creating folders.
        objFBE.RootFolder = Environment.SpecialFolder.Desktop 'ルートになるフォルダー
        objFBE.ShowNewFolderButton = False

        'ダイアログを表示する
        If objFBE.ShowDialog(CType(Me, System.Windows.Forms.IWin32Window)) = DialogResult.OK Then
            ' The chosen folder is accepted only if it directly contains Sp_dbv50.mdb. A trailing
            ' backslash is added so the stored path ends the same way as the share paths built
            ' from the list view.
            If 0 < Len(Dir(objFBE.SelectedPath & "\" & "Sp_dbv50.mdb", 0) & "") Then
                Me.txt_Share_Search.Text = objFBE.SelectedPath & "\"
                Me.txt_UseDir.Text = objFBE.SelectedPath & "\"
                ' Storing the path as the backup lets Chk_NetworkOK_CheckedChanged restore it
                ' after network mode is switched off and on again.
                txt_UseDir_Backup = Me.txt_UseDir.Text
            Else
                MsgBox("「School PRO Ver5」基本ソフトのデータベースフォルダではありません。", MsgBoxStyle.Critical, Me.Text)
                Me.txt_Share_Search.Text = ""
                ' On rejection the search box is cleared, but txt_UseDir keeps its previous path,
                ' and that path also becomes the backup.
                txt_UseDir_Backup = Me.txt_UseDir.Text
            End If
        End If
    End Sub
#End Region

#Region "パスワード変更ボタン押下"
    ''' <summary>
    ''' パスワード変更ボタン押下時のイベント処理
    ''' </summary>
    Private Sub btn_Password_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Password.Click
        ' The password dialog receives the stored password through its ConfigPass property, and
        ' this handler reads nothing back after ShowDialog returns.
        Dim frm_02 As New frm_02_Password
        frm_02.ConfigPass = SpJrConfig.ConfigPass
        Call frm_02.ShowDialog()
    End Sub
#End Region

#Region "ネットワークチェックボックス押下"
    ''' <summary>
    ''' ネットワークチェックボックス押下時のイベント処理
    ''' </summary>
    Private Sub Chk_NetworkOK_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_NetworkOK.CheckedChanged
        ' Turning network mode off points txt_UseDir at the local install folder plus "Database\".
        ' Turning it on restores the last remembered network path, or empties the box when none is
        ' remembered.
        Select Case Chk_NetworkOK.Checked
            Case False
                GB_AutoPCSearch.Enabled = False
                GB_NonAutoPCSearch.Enabled = False
                ' For example, an APPPATH of C:\App\ gives C:\App\Database\; the registry value is
                ' used as stored, with no separator added.
                txt_UseDir.Text = GetVer5DbPath_LocalMachine() & "Database\" '自身のコンピュータに設定
            Case True
                GB_AutoPCSearch.Enabled = True
                GB_NonAutoPCSearch.Enabled = True
                ' In VB, Nothing compared with "" counts as equal, so an unset backup also takes
                ' the empty branch.
                If txt_UseDir_Backup <> "" Then
                    txt_UseDir.Text = txt_UseDir_Backup
                Else
                    txt_UseDir.Text = ""
                End If
        End Select
    End Sub
    ''' <summary>
    ''' SchoolProVer5.dllのレジストリよりインストールパスを取得する
    ''' </summary>
    Private Function GetVer5DbPath_LocalMachine() As String
        Dim regkey As Microsoft.Win32.RegistryKey
        ' The key under HKEY_LOCAL_MACHINE is opened read-only, and a missing key makes the
        ' function return "".
        regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\WelraNia\School PROV50", False)
        If regkey Is Nothing Then
            Return ""
        End If

        ' A missing APPPATH value yields the "" default, and CStr turns the returned Object into a
        ' String before the key is closed.
        Dim name As String = CStr(regkey.GetValue("APPPATH", ""))
        regkey.Close()
        Return name
    End Function
#End Region

#Region "PCリストビュー押下"
    ''' <summary>
    ''' リストビューにパスを入力
    ''' </summary>
    Private Sub LV_NetWorkPC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_NetWorkPC.Click
        '★リストビューのパスを使用するダイレクトリに代入
        Dim IN_TXT As String = "\\" & LV_NetWorkPC.SelectedItems(0).Text & "\SpJr5\"
        ' The computer name of the first selected row becomes a share path such as \\PC01\SpJr5\,
        ' the same folder GetPCName probed.
        txt_UseDir.Text = IN_TXT
        ' Remembered as the backup, as the folder dialog does, so the network toggle can bring it
        ' back.
        txt_UseDir_Backup = Me.txt_UseDir.Text
    End Sub
#End Region

#Region "設定ボタン"
    ''' <summary>
    ''' 設定ボタンが押されたらxmlファイルを生成し終了する
    ''' </summary>
    Private Sub btn_Set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Set.Click

        ' Both checks catch an empty folder box. The messages differ because with network mode off
        ' the box is filled from the local install path, so an empty box there means no local
        ' installation was found.
        If Chk_NetworkOK.Checked = True And txt_UseDir.Text.Length = 0 Then
            MsgBox("ネットワークコンピュータが指定されていません。", MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
        If Chk_NetworkOK.Checked = False And txt_UseDir.Text.Length = 0 Then
            MsgBox("このコンピュータには基本ソフトがインストールされていません。" + vbCrLf + "ネットワーク上のコンピュータを選択してください。", MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
        ' The XML is written before Close is called; if the user then answers No at the exit
        ' prompt, the file stays written and the form stays open.
        Call Me.SetConfigData()
        Me.Close()
    End Sub
#End Region

#Region "Configxml書込処理"
    ''' <summary>
    ''' Configxml書込処理
    ''' </summary>
    Private Sub SetConfigData()
        Dim xml As String
        ' Shift_JIS is declared here, and XmlDocument.Save to a file path encodes with the
        ' encoding named in the declaration.
        xml = "<?xml version='1.0' encoding='shift_jis'?>"
        xml += "<LOADCONFIG_DATA>"
        ' Each value comes from its property getter, that is, from the on-screen control, except
        ' ConfigPass, Rireki and RentRireki.
        xml += "    <Mode>" & Mode & "</Mode>"
        xml += "    <RentReturn>" & Flg_RentReturn & "</RentReturn>"
        xml += "    <Rireki>" & Rireki & "</Rireki>"
        xml += "    <Flg_Print>" & Flg_Print & "</Flg_Print>"
        xml += "    <Flg_Yoyaku>" & Flg_Yoyaku & "</Flg_Yoyaku>"
        xml += "    <Flg_Jisseki>" & Flg_Jisseki & "</Flg_Jisseki>"
        xml += "    <Flg_BookName>" & Flg_BookName & "</Flg_BookName>"
        xml += "    <Flg_Jisseki2>" & Flg_Jisseki2 & "</Flg_Jisseki2>"
        xml += "    <Flg_SeitoName>" & Flg_SeitoName & "</Flg_SeitoName>"
        xml += "    <Flg_YmdRep>" & Flg_YmdRep & "</Flg_YmdRep>"
        xml += "    <Flg_Cancel>" & Flg_Cancel & "</Flg_Cancel>"
        xml += "    <Flg_StudentID>" & Flg_StudentID & "</Flg_StudentID>"
        xml += "    <PenColor>" & PenColor & "</PenColor>"
        xml += "    <Img_OK_On>" & Img_OK_On & "</Img_OK_On>"
        ' SecurityElement.Escape turns &, <, >, quotes and apostrophes into entities so that
        ' LoadXml can parse the string. An empty password or folder is written as one full-width
        ' space so the element is never empty.
        xml += "    <ConfigPass>" & IIf(ConfigPass = "", "　", System.Security.SecurityElement.Escape(ConfigPass)) & "</ConfigPass>"
        xml += "    <UseMstDir>" & IIf(UseMstDir = "", "　", System.Security.SecurityElement.Escape(UseMstDir)) & "</UseMstDir>"
        '★【２０１４/３/７】 【№１４６】 Jr版"世界旅行"のチェックボックスを追加
        xml += "    <Flg_Wor>" & Flg_Wor & "</Flg_Wor>"
        '★【２０１４/7/2】 【№２１８】 SPJr5の環境設定にも予約者名非表示の項目を追加
        xml += "    <Flg_Yayakumei>" & Flg_Yayakumei & "</Flg_Yayakumei>"
        '★【２０２０/３/1】 【№１２６７】　個人実績表示を許可する場合に貸出履歴が表示されない
        xml += "    <RentRireki>" & Flg_RentRireki & "</RentRireki>"
        '★【２０１８/８/２７】 【№５２５】 Jr用Configにキューテイの項目を追加
        xml += "    <Flg_CuteLibrary>" & Flg_CuteLibrary & "</Flg_CuteLibrary>"
        ' Both barcode values are written as read from their text boxes, whether or not
        ' Chk_CuteLibrary is checked.
        xml += "    <Cl_StartPos>" & Cl_StartPos & "</Cl_StartPos>"
        xml += "    <Cl_WordCnt>" & Cl_WordCnt & "</Cl_WordCnt>"
        xml += "</LOADCONFIG_DATA>" & vbCrLf
        Dim m_xml As New XmlDocument
        ' LoadXml parses the concatenated string into a document, and Save then writes that
        ' document out with its declared encoding.
        m_xml.LoadXml(xml)
        Try
            ' The file is always written as SpJrConfig.xml in the executable's folder, replacing
            ' any earlier copy.
            m_xml.Save(Application.StartupPath & "\SpJrConfig.xml")
            m_xml = Nothing
        Catch ex As Exception
            ' When saving throws, only the message is shown and the method returns; btn_Set still
            ' goes on to call Close.
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try
    End Sub
#End Region

    '★【２０１８/８/２７】 【№５２５】 Jr用Configにキューテイの項目を追加
#Region "CuteLibrary関連"
    Private Sub Chk_CuteLibrary_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_CuteLibrary.CheckedChanged
        ' Uses the same enabled states as the Flg_CuteLibrary setter, so the barcode boxes and
        ' labels can be edited only while the box is checked.
        Select Case Chk_CuteLibrary.Checked
            Case False
                Txt_Cl_StartPos.Enabled = False
                Txt_Cl_WordCnt.Enabled = False
                Lbl_Cl1.Enabled = False
                Lbl_Cl2.Enabled = False
            Case True
                Txt_Cl_StartPos.Enabled = True
                Txt_Cl_WordCnt.Enabled = True
                Lbl_Cl1.Enabled = True
                Lbl_Cl2.Enabled = True
        End Select
    End Sub

    Private Sub Txt_Cl_StartPos_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_Cl_StartPos.KeyPress
        ' Enter in the start-position box moves focus to the next tab stop, wrapping after the
        ' last one, instead of being typed into the box.
        If e.KeyChar = CType(ChrW(Keys.Return), Char) Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
        End If
    End Sub
#End Region

End Class
