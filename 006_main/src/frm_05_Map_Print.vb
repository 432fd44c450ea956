''' <summary>
''' Declares the form class without adding any members or behavior in its body.
''' </summary>
Public Class frm_05_Map_Print

End Class
