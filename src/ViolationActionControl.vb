''' <summary>
''' Shows one action row in read-only labels and text. When TIMEPERIOD parses as a number of days,
''' the due date is ACTION_DATE plus that many days, or now plus those days if the date does not
''' parse. The status shows whole days left, which are truncated, and it turns red once overdue. For
''' example, a 30-day period on a 10-day-old action shows about 20.
''' </summary>
Public Class ViolationActionControl
    Public Sub New(ByVal r As DataRow)
        InitializeComponent()
        lblAction.Text = r.Item("ACTION_NAME").ToString
        lblActiondate.Text = r.Item("ACTION_DATE").ToString
        txtComments.Text = r.Item("COMMENTS").ToString
        lblUserName.Text = r.Item("USER_NAME").ToString
        Dim timeperiod As String
        timeperiod = r.Item("TIMEPERIOD").ToString


        If timeperiod <> "" Then
            Dim actiondate As Date = Now
            If Not Date.TryParse(r.Item("ACTION_DATE").ToString, actiondate) Then actiondate = Now
            Dim days As Integer = 0

            If Integer.TryParse(timeperiod, days) Then
                Dim due As Date = actiondate.AddDays(days)
                Dim daysBetween As TimeSpan = due.Subtract(Now)
                lblStatus.Text = daysBetween.Days
                If daysBetween.Days < 0 Then
                    lblStatus.ForeColor = Color.Red
                End If

                lblDueDate.Text = due.ToShortDateString
            End If
        End If
        txtComments.ReadOnly = True
    End Sub
End Class
