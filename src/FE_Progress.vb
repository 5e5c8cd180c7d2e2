''' <summary>
''' Holds an AutoHide setting that starts as True, and handles Load with an empty handler.
''' </summary>
Public Class FE_Progress
    Private lAutoHide As Boolean = True
    Public Property AutoHide() As Boolean
        Get
            Return lAutoHide
        End Get
        Set(ByVal value As Boolean)
            lAutoHide = value
        End Set
    End Property
    Private Sub FE_Progress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
