''' <summary>
''' Reports which button closed the dialog through F_main.Msg_result: 0 for B_0, and an odd code for
''' B_1.
''' </summary>
Public Class F_msg
    Private Sub B_1_Click(sender As Object, e As EventArgs) Handles B_1.Click
        If Not CMB_credit.Visible Or CMB_credit.SelectedIndex = -1 Then
            F_main.Msg_result = 1
        Else
            ' Indexes 0, 1 and 2 give 1, 3 and 5.
            F_main.Msg_result = 1 + (CMB_credit.SelectedIndex * 2)
        End If
        Me.Close()
    End Sub
    Private Sub B_0_Click(sender As Object, e As EventArgs) Handles B_0.Click
        F_main.Msg_result = 0
        Me.Close()
    End Sub
End Class
