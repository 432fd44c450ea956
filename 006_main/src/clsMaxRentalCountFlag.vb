Option Explicit On

''' <summary>
''' 最大貸出可能冊数フラグ(Ｔ＿基本情報.最大貸出可能冊数フラグ)の値
''' </summary>
Public Enum clsMaxRentalCountFlag
    ''' <summary>冊数を越えても貸し出す</summary>
    乗り越えてもOK = 0
    ''' <summary>警告して貸し出す</summary>
    警告して乗り越える = 1
    ''' <summary>冊数を越えたら貸し出さない</summary>
    制限を越えて貸し出し出来ない = 2
End Enum
