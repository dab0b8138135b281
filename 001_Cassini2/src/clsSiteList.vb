''' <summary>
''' Plain holder of two public integers, TimeLunk and ScoreLunk, without methods.
''' </summary>
Public Class clsSiteList

    Public TimeLunk As Integer
    Public ScoreLunk As Integer
End Class
