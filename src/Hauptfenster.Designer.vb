<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Hauptfenster
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label_Comport = New System.Windows.Forms.Label()
        Me.TextBox_Comport = New System.Windows.Forms.TextBox()
        Me.Button_Search = New System.Windows.Forms.Button()
        Me.Label_Connection = New System.Windows.Forms.Label()
        Me.ComboBox_Connection = New System.Windows.Forms.ComboBox()
        Me.ComboBox_CX_Type = New System.Windows.Forms.ComboBox()
        Me.GroupBox_Settings = New System.Windows.Forms.GroupBox()
        Me.Button_Read = New System.Windows.Forms.Button()
        Me.Button_Send = New System.Windows.Forms.Button()
        Me.GroupBox_Modem = New System.Windows.Forms.GroupBox()
        Me.Label_Phone = New System.Windows.Forms.Label()
        Me.TextBox_Phone = New System.Windows.Forms.TextBox()
        Me.Button_ModemSetup = New System.Windows.Forms.Button()
        Me.Button_Dial = New System.Windows.Forms.Button()
        Me.Button_HangUp = New System.Windows.Forms.Button()
        Me.Button_Print = New System.Windows.Forms.Button()
        Me.TextBox_Filename = New System.Windows.Forms.TextBox()
        Me.Button_Save = New System.Windows.Forms.Button()
        Me.Button_Version = New System.Windows.Forms.Button()
        Me.TextBox_Values = New System.Windows.Forms.TextBox()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.GroupBox_Modem.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label_Comport
        '
        Me.Label_Comport.Location = New System.Drawing.Point(12, 15)
        Me.Label_Comport.Name = "Label_Comport"
        Me.Label_Comport.Size = New System.Drawing.Size(70, 20)
        Me.Label_Comport.Text = "Port"
        '
        'TextBox_Comport
        '
        Me.TextBox_Comport.Location = New System.Drawing.Point(90, 12)
        Me.TextBox_Comport.Name = "TextBox_Comport"
        Me.TextBox_Comport.Size = New System.Drawing.Size(130, 20)
        Me.TextBox_Comport.Text = "COM3"
        '
        'Button_Search
        '
        Me.Button_Search.Location = New System.Drawing.Point(230, 10)
        Me.Button_Search.Name = "Button_Search"
        Me.Button_Search.Size = New System.Drawing.Size(160, 24)
        Me.Button_Search.Text = "Search port"
        '
        'Label_Connection
        '
        Me.Label_Connection.Location = New System.Drawing.Point(12, 47)
        Me.Label_Connection.Name = "Label_Connection"
        Me.Label_Connection.Size = New System.Drawing.Size(70, 20)
        Me.Label_Connection.Text = "Connection"
        '
        'ComboBox_Connection
        '
        Me.ComboBox_Connection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Connection.Items.AddRange(New Object() {"CXI", "MODEM"})
        Me.ComboBox_Connection.Location = New System.Drawing.Point(90, 44)
        Me.ComboBox_Connection.Name = "ComboBox_Connection"
        Me.ComboBox_Connection.Size = New System.Drawing.Size(130, 21)
        '
        'ComboBox_CX_Type
        '
        Me.ComboBox_CX_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_CX_Type.Items.AddRange(New Object() {"CX12/24", "CX24/48"})
        Me.ComboBox_CX_Type.Location = New System.Drawing.Point(230, 44)
        Me.ComboBox_CX_Type.Name = "ComboBox_CX_Type"
        Me.ComboBox_CX_Type.Size = New System.Drawing.Size(160, 21)
        '
        'GroupBox_Settings
        '
        Me.GroupBox_Settings.Location = New System.Drawing.Point(12, 76)
        Me.GroupBox_Settings.Name = "GroupBox_Settings"
        Me.GroupBox_Settings.Size = New System.Drawing.Size(380, 310)
        Me.GroupBox_Settings.Text = "Settings"
        '
        'Button_Read
        '
        Me.Button_Read.Location = New System.Drawing.Point(12, 394)
        Me.Button_Read.Name = "Button_Read"
        Me.Button_Read.Size = New System.Drawing.Size(185, 26)
        Me.Button_Read.Text = "Read"
        '
        'Button_Send
        '
        Me.Button_Send.Location = New System.Drawing.Point(207, 394)
        Me.Button_Send.Name = "Button_Send"
        Me.Button_Send.Size = New System.Drawing.Size(185, 26)
        Me.Button_Send.Text = "Send settings"
        '
        'GroupBox_Modem
        '
        Me.GroupBox_Modem.Controls.Add(Me.Label_Phone)
        Me.GroupBox_Modem.Controls.Add(Me.TextBox_Phone)
        Me.GroupBox_Modem.Controls.Add(Me.Button_ModemSetup)
        Me.GroupBox_Modem.Controls.Add(Me.Button_Dial)
        Me.GroupBox_Modem.Controls.Add(Me.Button_HangUp)
        Me.GroupBox_Modem.Location = New System.Drawing.Point(12, 428)
        Me.GroupBox_Modem.Name = "GroupBox_Modem"
        Me.GroupBox_Modem.Size = New System.Drawing.Size(380, 84)
        Me.GroupBox_Modem.Text = "GSM modem"
        '
        'Label_Phone
        '
        Me.Label_Phone.Location = New System.Drawing.Point(8, 23)
        Me.Label_Phone.Name = "Label_Phone"
        Me.Label_Phone.Size = New System.Drawing.Size(110, 20)
        Me.Label_Phone.Text = "Phone number"
        '
        'TextBox_Phone
        '
        Me.TextBox_Phone.Location = New System.Drawing.Point(120, 20)
        Me.TextBox_Phone.Name = "TextBox_Phone"
        Me.TextBox_Phone.Size = New System.Drawing.Size(250, 20)
        '
        'Button_ModemSetup
        '
        Me.Button_ModemSetup.Location = New System.Drawing.Point(8, 50)
        Me.Button_ModemSetup.Name = "Button_ModemSetup"
        Me.Button_ModemSetup.Size = New System.Drawing.Size(116, 26)
        Me.Button_ModemSetup.Text = "Modem setup"
        '
        'Button_Dial
        '
        Me.Button_Dial.Location = New System.Drawing.Point(132, 50)
        Me.Button_Dial.Name = "Button_Dial"
        Me.Button_Dial.Size = New System.Drawing.Size(116, 26)
        Me.Button_Dial.Text = "Dial"
        '
        'Button_HangUp
        '
        Me.Button_HangUp.Location = New System.Drawing.Point(256, 50)
        Me.Button_HangUp.Name = "Button_HangUp"
        Me.Button_HangUp.Size = New System.Drawing.Size(116, 26)
        Me.Button_HangUp.Text = "Hang up"
        '
        'Button_Print
        '
        Me.Button_Print.Location = New System.Drawing.Point(12, 522)
        Me.Button_Print.Name = "Button_Print"
        Me.Button_Print.Size = New System.Drawing.Size(70, 26)
        Me.Button_Print.Text = "Print"
        '
        'TextBox_Filename
        '
        Me.TextBox_Filename.Location = New System.Drawing.Point(90, 525)
        Me.TextBox_Filename.Name = "TextBox_Filename"
        Me.TextBox_Filename.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_Filename.Text = "monitoring"
        '
        'Button_Save
        '
        Me.Button_Save.Location = New System.Drawing.Point(238, 522)
        Me.Button_Save.Name = "Button_Save"
        Me.Button_Save.Size = New System.Drawing.Size(70, 26)
        Me.Button_Save.Text = "Save"
        '
        'Button_Version
        '
        Me.Button_Version.Location = New System.Drawing.Point(316, 522)
        Me.Button_Version.Name = "Button_Version"
        Me.Button_Version.Size = New System.Drawing.Size(76, 26)
        Me.Button_Version.Text = "Version"
        '
        'TextBox_Values
        '
        Me.TextBox_Values.Location = New System.Drawing.Point(404, 12)
        Me.TextBox_Values.Multiline = True
        Me.TextBox_Values.Name = "TextBox_Values"
        Me.TextBox_Values.ReadOnly = True
        Me.TextBox_Values.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_Values.Size = New System.Drawing.Size(400, 536)
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.Document = Me.PrintDocument1
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        '
        'Hauptfenster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(816, 560)
        Me.Controls.Add(Me.Label_Comport)
        Me.Controls.Add(Me.TextBox_Comport)
        Me.Controls.Add(Me.Button_Search)
        Me.Controls.Add(Me.Label_Connection)
        Me.Controls.Add(Me.ComboBox_Connection)
        Me.Controls.Add(Me.ComboBox_CX_Type)
        Me.Controls.Add(Me.GroupBox_Settings)
        Me.Controls.Add(Me.Button_Read)
        Me.Controls.Add(Me.Button_Send)
        Me.Controls.Add(Me.GroupBox_Modem)
        Me.Controls.Add(Me.Button_Print)
        Me.Controls.Add(Me.TextBox_Filename)
        Me.Controls.Add(Me.Button_Save)
        Me.Controls.Add(Me.Button_Version)
        Me.Controls.Add(Me.TextBox_Values)
        Me.Name = "Hauptfenster"
        Me.Text = "SYVETO for CX and CXN"
        Me.GroupBox_Modem.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_Comport As System.Windows.Forms.Label
    Friend WithEvents TextBox_Comport As System.Windows.Forms.TextBox
    Friend WithEvents Button_Search As System.Windows.Forms.Button
    Friend WithEvents Label_Connection As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Connection As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_CX_Type As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox_Settings As System.Windows.Forms.GroupBox
    Friend WithEvents Button_Read As System.Windows.Forms.Button
    Friend WithEvents Button_Send As System.Windows.Forms.Button
    Friend WithEvents GroupBox_Modem As System.Windows.Forms.GroupBox
    Friend WithEvents Label_Phone As System.Windows.Forms.Label
    Friend WithEvents TextBox_Phone As System.Windows.Forms.TextBox
    Friend WithEvents Button_ModemSetup As System.Windows.Forms.Button
    Friend WithEvents Button_Dial As System.Windows.Forms.Button
    Friend WithEvents Button_HangUp As System.Windows.Forms.Button
    Friend WithEvents Button_Print As System.Windows.Forms.Button
    Friend WithEvents TextBox_Filename As System.Windows.Forms.TextBox
    Friend WithEvents Button_Save As System.Windows.Forms.Button
    Friend WithEvents Button_Version As System.Windows.Forms.Button
    Friend WithEvents TextBox_Values As System.Windows.Forms.TextBox
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
End Class
