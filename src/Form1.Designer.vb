<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Video_Dev = New Mitov.VideoLab.DSCapture(Me.components)
        Me.ChangeRate1 = New Mitov.VideoLab.ChangeRate
        Me.GenericFilter1 = New Mitov.VideoLab.GenericFilter
        Me.Video_Dev.OutputPin.Connect(Me.ChangeRate1.InputPin)
        Me.Timer2 = New Timer(Me.components) With {.Interval = 1000, .Enabled = True}
        Me.Timer3 = New Timer(Me.components) With {.Interval = 1000}
        Me.SaveFileDialog1 = New SaveFileDialog
        Me.Panel = New FlowLayoutPanel With {.Name = "Panel", .Dock = DockStyle.Fill}
        Me.VMode_size_Combo = New ComboBox With {.Name = "VMode_size_Combo", .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.VMode_size_Combo.Items.AddRange(New Object() {"640x480", "800x600", "720x480", "1024x768"})
        Me.previewcheck = New CheckBox With {.Name = "previewcheck", .Text = "Preview"}
        Me.Histogram_Check = New CheckBox With {.Name = "Histogram_Check", .Text = "Histogram"}
        Me.Capture_label = New Label With {.Name = "Capture_label", .Text = "CAPTURING 0:00"}
        Me.Cap_Path_Button = New Button With {.Name = "Cap_Path_Button", .Text = "Path..."}
        Me.Cap_label = New Label With {.Name = "Cap_label", .Text = "none"}
        Me.BMP_Check = New CheckBox With {.Name = "BMP_Check", .Text = "BMP"}
        Me.JPG_Check = New CheckBox With {.Name = "JPG_Check", .Text = "JPG"}
        Me.TIFF_Check = New CheckBox With {.Name = "TIFF_Check", .Text = "TIFF"}
        Me.FrameCap_button = New Button With {.Name = "FrameCap_button", .Text = "Capture"}
        Me.SenseUp_lbl = New Label With {.Name = "SenseUp_lbl", .Text = "Sense Up"}
        Me.Integration_Time = New NumericUpDown With {.Name = "Integration_Time", .Width = 50}
        Me.Integration_Start = New Button With {.Name = "Integration_Start", .Text = "Start"}
        Me.Gamma_Combo = New ComboBox With {.Name = "Gamma_Combo"}
        Me.Read_Button = New Button With {.Name = "Read_Button", .Text = "Read"}
        Me.Write_Button = New Button With {.Name = "Write_Button", .Text = "Write"}
        Me.Load_button = New Button With {.Name = "Load_button", .Text = "Load"}
        Me.Save_button = New Button With {.Name = "Save_button", .Text = "Save"}
        Me.Reset_button = New Button With {.Name = "Reset_button", .Text = "Reset"}
        Me.APC_grp = New GroupBox With {.Name = "APC_grp", .Text = "APC"}
        Me.WB_grp = New GroupBox With {.Name = "WB_grp", .Text = "White Balance"}
        Me.Freeze_grp = New GroupBox With {.Name = "Freeze_grp", .Text = "Freeze"}
        Me.Text_grp = New GroupBox With {.Name = "Text_grp", .Text = "Text"}
        Me.DeepSky_button = New Button With {.Name = "DeepSky_button", .Text = "Deep Sky"}
        Me.Planetary_Button = New Button With {.Name = "Planetary_Button", .Text = "Planetary"}
        Me.Moon_Button = New Button With {.Name = "Moon_Button", .Text = "Moon"}
        Me.Solar_Button = New Button With {.Name = "Solar_Button", .Text = "Solar"}
        Me.UserDef_Button = New Button With {.Name = "UserDef_Button", .Text = "User"}
        Me.Panel.SuspendLayout()
        Me.SuspendLayout()
        Me.Panel.Controls.AddRange(New Control() {Me.VMode_size_Combo, Me.previewcheck, Me.Histogram_Check, Me.Capture_label,
            Me.Cap_Path_Button, Me.Cap_label, Me.BMP_Check, Me.JPG_Check, Me.TIFF_Check, Me.FrameCap_button,
            Me.SenseUp_lbl, Me.Integration_Time, Me.Integration_Start, Me.Gamma_Combo,
            Me.Read_Button, Me.Write_Button, Me.Load_button, Me.Save_button, Me.Reset_button,
            Me.APC_grp, Me.WB_grp, Me.Freeze_grp, Me.Text_grp,
            Me.DeepSky_button, Me.Planetary_Button, Me.Moon_Button, Me.Solar_Button, Me.UserDef_Button})
        For Each item As Control In Me.Panel.Controls
            If TypeOf item Is GroupBox Then item.Size = New System.Drawing.Size(110, 40)
            If TypeOf item Is ButtonBase OrElse TypeOf item Is Label Then item.AutoSize = True
        Next
        For Each rowEnd As Control In New Control() {Me.Capture_label, Me.FrameCap_button, Me.Gamma_Combo, Me.Reset_button, Me.Text_grp}
            Me.Panel.SetFlowBreak(rowEnd, True)
        Next
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(560, 230)
        Me.Controls.Add(Me.Panel)
        Me.Name = "Form1"
        Me.Text = "Camera"
        Me.Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FrameCap_button As System.Windows.Forms.Button
    Friend WithEvents Cap_Path_Button As System.Windows.Forms.Button
    Friend WithEvents previewcheck As System.Windows.Forms.CheckBox
    Friend WithEvents Integration_Time As System.Windows.Forms.NumericUpDown
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
End Class
