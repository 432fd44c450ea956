Option Explicit On

''' <summary>
''' 利用者(Ｔ＿生徒.利用者)の種類
''' </summary>
''' <remarks>利用者 "0" は "1" として扱われる</remarks>
Public Enum clsGuestType
    ''' <summary>生徒</summary>
    Student = 0
    ''' <summary>教師</summary>
    Teacher = 1
    ''' <summary>職員</summary>
    Staff = 2
End Enum
