<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_Lizenzierung
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_Seriennummer = New System.Windows.Forms.TextBox()
        Me.lb_Status = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_Schluessel = New System.Windows.Forms.TextBox()
        Me.cmd_Freischalten = New System.Windows.Forms.Button()
        Me.cmd_Schliessen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Seriennummer dieses Rechners (für die Anforderung Ihres Freischaltschlüssels):"
        '
        'txt_Seriennummer
        '
        Me.txt_Seriennummer.Location = New System.Drawing.Point(15, 35)
        Me.txt_Seriennummer.Name = "txt_Seriennummer"
        Me.txt_Seriennummer.ReadOnly = True
        Me.txt_Seriennummer.Size = New System.Drawing.Size(420, 20)
        '
        'lb_Status
        '
        Me.lb_Status.AutoSize = True
        Me.lb_Status.Location = New System.Drawing.Point(12, 68)
        Me.lb_Status.Name = "lb_Status"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 98)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Freischaltschlüssel:"
        '
        'txt_Schluessel
        '
        Me.txt_Schluessel.Location = New System.Drawing.Point(15, 118)
        Me.txt_Schluessel.Name = "txt_Schluessel"
        Me.txt_Schluessel.Size = New System.Drawing.Size(420, 20)
        '
        'cmd_Freischalten
        '
        Me.cmd_Freischalten.Location = New System.Drawing.Point(175, 155)
        Me.cmd_Freischalten.Name = "cmd_Freischalten"
        Me.cmd_Freischalten.Size = New System.Drawing.Size(125, 28)
        Me.cmd_Freischalten.Text = "Freischalten"
        Me.cmd_Freischalten.UseVisualStyleBackColor = True
        '
        'cmd_Schliessen
        '
        Me.cmd_Schliessen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmd_Schliessen.Location = New System.Drawing.Point(310, 155)
        Me.cmd_Schliessen.Name = "cmd_Schliessen"
        Me.cmd_Schliessen.Size = New System.Drawing.Size(125, 28)
        Me.cmd_Schliessen.Text = "Schließen"
        Me.cmd_Schliessen.UseVisualStyleBackColor = True
        '
        'FRM_Lizenzierung
        '
        Me.AcceptButton = Me.cmd_Freischalten
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmd_Schliessen
        Me.ClientSize = New System.Drawing.Size(450, 195)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_Seriennummer)
        Me.Controls.Add(Me.lb_Status)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_Schluessel)
        Me.Controls.Add(Me.cmd_Freischalten)
        Me.Controls.Add(Me.cmd_Schliessen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Lizenzierung"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Registrierung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_Seriennummer As TextBox
    Friend WithEvents lb_Status As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_Schluessel As TextBox
    Friend WithEvents cmd_Freischalten As Button
    Friend WithEvents cmd_Schliessen As Button
End Class
