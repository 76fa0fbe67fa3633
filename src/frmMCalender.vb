''' <summary>
''' カレンダー。subShowCalendar sets calDate before ShowDialog; a click on a day or Enter chooses
''' it and sets mblnOutFlag, Esc closes with nothing chosen.
''' </summary>
Public Class frmMCalender
    Public mblnOutFlag As Boolean

    Private Sub calDate_DateSelected(sender As Object, e As DateRangeEventArgs) Handles calDate.DateSelected
        subSelect()
    End Sub

    Private Sub calDate_KeyDown(sender As Object, e As KeyEventArgs) Handles calDate.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                subSelect()
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    Private Sub subSelect()
        mblnOutFlag = True
        Me.Close()
    End Sub
End Class
