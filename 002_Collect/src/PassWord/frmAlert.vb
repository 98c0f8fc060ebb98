Namespace PassWord
''' <summary>
''' Shows one of eleven numbered alerts chosen through the shared gvalertType string. Codes 10 and
''' 11 are yes/no questions whose answer is stored in a shared variable before the form closes.
''' </summary>
Public Class frmAlert
    'Show the message for the alert the caller set in gvalertType
    Private Sub frmAlert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Codes are compared as strings, so a value outside "1" to "11" leaves the label's text
        ' unchanged.
        Select Case gvalertType
            Case "1"
                lblAlert.Text = "Enter the Web Site Name"
            Case "2"
                lblAlert.Text = "Enter the User Name"
            Case "3"
                lblAlert.Text = "Enter the Password"
            Case "4"
                lblAlert.Text = "Notes are full" & vbCrLf & "(6 lines or 300 characters)"
            Case "5"
                lblAlert.Text = "This entry has no Site URL"
            Case "6"
                lblAlert.Text = "Click on a row of data"
            Case "7"
                lblAlert.Text = "This row is empty"
            Case "8"
                lblAlert.Text = "Press EDIT to change the entry"
            Case "9"
                lblAlert.Text = "View only" & vbCrLf & "Notes can not be changed here"
            Case "10"
                lblAlert.Text = "Delete this entry?"
            Case "11"
                lblAlert.Text = "The Site URL is empty" & vbCrLf & "Do you want to enter it?"
        End Select
        ' For example, code "10" makes question True, which hides OK and shows YES and NO; every
        ' other code shows only OK.
        Dim question As Boolean = (gvalertType = "10" Or gvalertType = "11")     'Questions: answer YES or NO
        btnOK.Visible = Not question
        btnYes.Visible = question
        btnNo.Visible = question
    End Sub

    ''' <summary>
    ''' OK closes the form without setting either answer variable.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnYes_Click(sender As Object, e As EventArgs) Handles btnYes.Click
        SetAnswer("YES")
    End Sub

    Private Sub btnNo_Click(sender As Object, e As EventArgs) Handles btnNo.Click
        SetAnswer("NO")
    End Sub

    'Delete answers in gvRESDelete, the empty Site URL in gvRESEdit
    Private Sub SetAnswer(answer As String)
        ' YES and NO are visible only for codes 10 and 11, so the Else branch handles code 11.
        If gvalertType = "10" Then
            gvRESDelete = answer
        Else
            gvRESEdit = answer
        End If
        Me.Close()
    End Sub

End Class
End Namespace
