Namespace NnsTextBox

    ''' <summary>
    ''' A TextBox whose typed input is limited to MaxByte bytes of Shift_JIS (0: no limit).
    ''' </summary>
    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox

        Private Shared ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Public MaxByte As Integer

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If MaxByte > 0 AndAlso Not Char.IsControl(e.KeyChar) Then
                Dim strRest As String = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength)
                If Shift_JIS.GetByteCount(strRest & e.KeyChar) > MaxByte Then
                    e.Handled = True
                End If
            End If
            MyBase.OnKeyPress(e)
        End Sub
    End Class

End Namespace
