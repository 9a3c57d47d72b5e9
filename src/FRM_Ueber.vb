''' <summary>
''' About dialog that fills in the running assembly's version when it loads and closes when its
''' button is clicked.
''' </summary>
Public Class FRM_Ueber
    Private Sub Label7_Click(sender As Object, e As EventArgs) Handles Label7.Click

    End Sub

    Private Sub Cmd_Speichern_Click(sender As Object, e As EventArgs) Handles cmd_Speichern.Click
        ' Only closes the dialog; nothing is written anywhere.
        Close()
    End Sub

    Private Sub Label11_Click(sender As Object, e As EventArgs) Handles lb_Version.Click

    End Sub

    Private Sub FRM_Ueber_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim T_Assembly As System.Reflection.AssemblyName = System.Reflection.Assembly.GetExecutingAssembly().GetName
        lb_Version.Text = "Version" & " " & T_Assembly.Version.Major.ToString & "." & T_Assembly.Version.Minor.ToString & "." & T_Assembly.Version.Build.ToString
    End Sub
End Class
