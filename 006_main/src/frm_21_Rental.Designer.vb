Partial Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    Friend WithEvents txt_KojinKasidasi As System.Windows.Forms.Label
    Friend WithEvents txt_KojinYoyaku As System.Windows.Forms.Label
    Friend WithEvents lbl_KojinEntai As System.Windows.Forms.Label
    Friend WithEvents txt_KojinEntai As System.Windows.Forms.Label
    Friend WithEvents dtp_HenkouYotei As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtp_Now As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lbl_Progress As System.Windows.Forms.Label
    Friend WithEvents Timer_Clear As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btu_Close As M_Button.M_Button
    Friend WithEvents no2 As M_Button.M_Button
    Friend WithEvents btn_Rireki As M_Button.M_Button
    Friend WithEvents btu_Clear As M_Button.M_Button
    Friend WithEvents btu_Class As M_Button.M_Button
    Friend WithEvents btu_Henkou As M_Button.M_Button
    Friend WithEvents btu_Torikesi As M_Button.M_Button
    Friend WithEvents btu_Yoyaku As M_Button.M_Button
    Friend WithEvents btu_Henkyaku As M_Button.M_Button
    Friend WithEvents btu_Kasidasi As M_Button.M_Button
    Friend WithEvents txt_BooksCode As System.Windows.Forms.TextBox
    Friend WithEvents txt_GuestCode As System.Windows.Forms.TextBox
    Friend WithEvents txt_Simei As System.Windows.Forms.Label
    Friend WithEvents lbl_Yotei As System.Windows.Forms.Label
    Friend WithEvents txt_Seito_No As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
