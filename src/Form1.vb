' Drives a camera capture form: it picks the video size, saves still frames as BMP, JPEG and TIFF,
' counts down an integration period, and shows preview and histogram windows. Frames reach the
' code through ChangeRate1's output pin. That pin is wired to the preview display, the histogram
' and, only while a still is being taken, GenericFilter1, whose ProcessData handler copies each
' frame into abitmap. A still needs a save path chosen first; Vmode_Size then sets BitWidth and
' BitHeight, and the saved image is scaled to that size. Integration_Start locks most settings
' controls while Timer3 counts sense_time down to zero, and Safety_Unlock releases them again.
Option Explicit On
Imports System.Threading
Imports System.IO
Imports System.IO.Ports

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Remaining countdown value, copied from Integration_Time and reduced by one on each Timer3
    ''' tick until it reaches zero.
    ''' </summary>
    Private sense_time As Integer

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 720x480, the Preview window's design size; selecting it sizes and starts Video_Dev.
        VMode_size_Combo.SelectedIndex = 2
    End Sub

#Region " Take photos and save as BMP"
    ''' <summary>
    ''' Full output path without an extension, rebuilt on each click from photo_path plus a
    ''' timestamp; Cap appends .bmp, .jpg or .tiff to it.
    ''' </summary>
    Dim formatted_capname As Object
    Private Sub FrameCap_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrameCap_button.Click
        ' This label text is the only check that a path exists; Cap_Path_Button_Click replaces it
        ' with the chosen path.
        If Cap_label.Text = "none" Then
            MsgBox("You have not set the filepath", MsgBoxStyle.OkOnly, "Error")
        Else
            ' Refreshes BitWidth and BitHeight from the combo before Cap scales the frame to them.
            Vmode_Size()
            ' The parts are not zero-padded: minute 5 gives ".5." rather than ".05.", so these
            ' names do not sort by time as plain text.
            formatted_capname = photo_path + CStr(Now.Year) + "-" + CStr(Now.Month) + "-" + CStr(Now.Day) + "T" + CStr(Now.Hour) + "." + CStr(Now.Minute) + "." + CStr(Now.Second) + "." + CStr(Now.Millisecond)
            Cap()
        End If
    End Sub
    Private abitmap As System.Drawing.Bitmap
    Private d As Object
    Private photo_path As Object
    ''' <summary>
    ''' Wraps Thread.Sleep; CInt throws OverflowException for values outside the Integer range.
    ''' </summary>
    Public Sub Sleep(ByVal dwMilliseconds As Long)
        Thread.Sleep(CInt(dwMilliseconds))
    End Sub
    Private Sub GenericFilter1_ProcessData(ByVal sender As Object, ByVal frame As Bitmap) Handles GenericFilter1.ProcessData
        ' The frame comes on the camera's thread and is gone after the call: keep a copy.
        abitmap = New Bitmap(frame)
    End Sub
    ''' <summary>
    ''' Takes one still by attaching GenericFilter1 for half a second, scaling the latest copy in
    ''' abitmap to BitWidth x BitHeight, and saving one file per ticked format; for example, with
    ''' BMP and JPG ticked it writes name.bmp and name.jpg.
    ''' </summary>
    Private Sub Cap()

        If BMP_Check.Checked = False And JPG_Check.Checked = False And TIFF_Check.Checked = False Then
            MsgBox("You must select at least one image format", MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End If
        Dim scaledBitmap As System.Drawing.Bitmap = Nothing
        Try
            ' The filter is attached only for this capture and is detached in Finally; the 500 ms
            ' pause blocks the UI thread while frames arrive on the camera thread and refresh
            ' abitmap.
            ChangeRate1.OutputPin.Connect(GenericFilter1.InputPin)
            Sleep(500)
            ' If any step throws, the remaining saves are skipped and the error is shown.
            scaledBitmap = New Bitmap(abitmap, BitWidth, BitHeight)
            If BMP_Check.Checked = True Then
                scaledBitmap.Save(formatted_capname + ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)
            End If
            If JPG_Check.Checked = True Then
                scaledBitmap.Save(formatted_capname + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            End If
            If TIFF_Check.Checked = True Then
                scaledBitmap.Save(formatted_capname + ".tiff", System.Drawing.Imaging.ImageFormat.Tiff)
            End If
        Catch ex As Exception
            MsgBox("Saving the image failed: " + ex.Message, MsgBoxStyle.OkOnly, "Error")
        Finally
            ' This runs even after a failed save, so the filter is never left attached to
            ' ChangeRate1 between captures.
            GenericFilter1.InputPin.Disconnect()
            If scaledBitmap IsNot Nothing Then scaledBitmap.Dispose()
        End Try

    End Sub

#End Region
    Private Sub Cap_Path_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cap_Path_Button.Click
        ' RestoreDirectory puts the process's current directory back after the dialog, so the next
        ' dialog opens in the same starting folder.
        SaveFileDialog1.RestoreDirectory = True
        Dim currLocation As String = System.IO.Directory.GetCurrentDirectory()
        SaveFileDialog1.InitialDirectory = currLocation
        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If SaveFileDialog1.FileName IsNot Nothing Then
                ' The chosen name is used as a prefix: picking "shot" gives files like
                ' shotY-M-DTh.m.s.ms.jpg, and any extension typed in the dialog stays inside the
                ' name.
                photo_path = SaveFileDialog1.FileName
                Cap_label.Text = photo_path
            End If
        End If

    End Sub
    ''' <summary>
    ''' Elapsed count for the capture label. It is an Object, so late binding treats its starting
    ''' Nothing as 0 and the first tick makes it 1.
    ''' </summary>
    Dim video_secs As Object
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        video_secs = video_secs + 1

        ' Seconds below 10 are padded by hand: 65 shows as 1:05 and 75 as 1:15.
        If video_secs Mod 60 < 10 Then
            Capture_label.Text = "CAPTURING " + CStr(video_secs \ 60) + ":0" + CStr(video_secs Mod 60)
        Else
            Capture_label.Text = "CAPTURING " + CStr(video_secs \ 60) + ":" + CStr(video_secs Mod 60)
        End If

    End Sub

    ''' <summary>
    ''' Integration_Time.Value is converted to Integer here. Safety_Unlock re-enables this same list
    ''' of controls, so a control added to one list must be added to the other.
    ''' </summary>
    Private Sub Integration_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Integration_Start.Click
        sense_time = Integration_Time.Value
        Me.Integration_Time.Enabled = False
        Me.Integration_Start.Enabled = False
        Me.Gamma_Combo.Enabled = False
        Me.APC_grp.Enabled = False
        Me.WB_grp.Enabled = False
        Me.Freeze_grp.Enabled = False
        Me.Read_Button.Enabled = False
        Me.Write_Button.Enabled = False
        Me.DeepSky_button.Enabled = False
        Me.Planetary_Button.Enabled = False
        Me.Moon_Button.Enabled = False
        Me.Solar_Button.Enabled = False
        Me.UserDef_Button.Enabled = False
        Me.Load_button.Enabled = False
        Me.Save_button.Enabled = False
        Me.Text_grp.Enabled = False
        Me.Reset_button.Enabled = False

        Timer3.Start()
    End Sub
    Private Sub Integration_Unlock()
        Me.Integration_Time.Enabled = True
    End Sub

    Private Sub Safety_Unlock()
        Integration_Unlock()
        Me.Integration_Start.Enabled = True
        Me.Gamma_Combo.Enabled = True
        Me.APC_grp.Enabled = True
        Me.WB_grp.Enabled = True
        Me.Freeze_grp.Enabled = True
        Me.Read_Button.Enabled = True
        Me.Write_Button.Enabled = True
        Me.DeepSky_button.Enabled = True
        Me.Planetary_Button.Enabled = True
        Me.Moon_Button.Enabled = True
        Me.Solar_Button.Enabled = True
        Me.UserDef_Button.Enabled = True
        Me.Load_button.Enabled = True
        Me.Save_button.Enabled = True
        Me.Text_grp.Enabled = True
        Me.Reset_button.Enabled = True

        SenseUp_lbl.Text = "Sense Up"
        ' Stopping the timer ends the countdown; Integration_Start is the only place that starts
        ' it.
        Timer3.Stop()
    End Sub
    ''' <summary>
    ''' The unlock comes on the tick after the label shows 0:00. Starting from 2, the ticks show
    ''' 0:01, then 0:00, then unlock; starting from 0, the first tick unlocks.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        If sense_time = 0 Then
            Safety_Unlock()
        Else
            sense_time = sense_time - 1
            If sense_time Mod 60 < 10 Then
                SenseUp_lbl.Text = CStr(sense_time \ 60) + ":0" + CStr(sense_time Mod 60)
            Else
                SenseUp_lbl.Text = CStr(sense_time \ 60) + ":" + CStr(sense_time Mod 60)
            End If
        End If
    End Sub

    Private BitHeight As Integer
    Private BitWidth As Integer
    ''' <summary>
    ''' Video_Dev is stopped and started again after the size change so the new VideoSize is used.
    ''' Form1_Load triggers this handler by setting index 2.
    ''' </summary>
    Private Sub VMode_size_Combo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VMode_size_Combo.SelectedIndexChanged
        Vmode_Size()
        Me.Video_Dev.Stop()
        Me.Video_Dev.Start()

    End Sub
    Private Sub Vmode_Size()
        ' Indices 0 to 3 map to 640x480, 800x600, 720x480 and 1024x768. Any other index, such as
        ' -1 when nothing is selected, keeps the previous BitWidth and BitHeight, which start at
        ' 0.
        Select Case Me.VMode_size_Combo.SelectedIndex


            Case 0
                BitWidth = 640
                BitHeight = 480

            Case 1
                BitWidth = 800
                BitHeight = 600

            Case 2
                BitWidth = 720
                BitHeight = 480

            Case 3
                BitWidth = 1024
                BitHeight = 768


        End Select

        Me.Video_Dev.VideoSize.Width = BitWidth
        Me.Video_Dev.VideoSize.Height = BitHeight
        ' The Preview window is resized to the same dimensions as the capture.
        Preview.Width = BitWidth
        Preview.Height = BitHeight

    End Sub

    ''' <summary>
    ''' Ticking the box connects the histogram to ChangeRate1 each time; unticking only hides the
    ''' window and leaves the pin connected.
    ''' </summary>
    Private Sub Histogram_Check_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Histogram_Check.CheckedChanged
        If Histogram_Check.Checked = True Then
            Preview2.Histogram1.InputPin.Connect(ChangeRate1.OutputPin)
            Preview2.Show()

        Else
            Preview2.Hide()

        End If

    End Sub

    ''' <summary>
    ''' Preview_Closed unticks this box, so closing the window runs the Else branch.
    ''' </summary>
    Private Sub previewcheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles previewcheck.CheckedChanged
        If previewcheck.Checked = True Then
            Preview.DsImageDisplay1.InputPin.Connect(ChangeRate1.OutputPin)
            Preview.Show()

        Else
            Preview.Hide()

        End If

    End Sub

    Friend WithEvents SenseUp_lbl As System.Windows.Forms.Label
    Friend WithEvents Read_Button As System.Windows.Forms.Button
    Friend WithEvents Write_Button As System.Windows.Forms.Button
    Friend WithEvents WB_grp As System.Windows.Forms.GroupBox

    Friend WithEvents Save_button As System.Windows.Forms.Button
    Friend WithEvents Load_button As System.Windows.Forms.Button
    Friend WithEvents APC_grp As System.Windows.Forms.GroupBox

    Friend WithEvents Reset_button As System.Windows.Forms.Button
    Friend WithEvents Gamma_Combo As System.Windows.Forms.ComboBox
    Friend WithEvents Freeze_grp As System.Windows.Forms.GroupBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

    Friend WithEvents DeepSky_button As System.Windows.Forms.Button
    Friend WithEvents UserDef_Button As System.Windows.Forms.Button
    Friend WithEvents Solar_Button As System.Windows.Forms.Button
    Friend WithEvents Moon_Button As System.Windows.Forms.Button
    Friend WithEvents Planetary_Button As System.Windows.Forms.Button
    Friend WithEvents Text_grp As System.Windows.Forms.GroupBox

    Friend WithEvents Integration_Start As System.Windows.Forms.Button
    ''' <summary>
    ''' Video_Dev is the capture device. ChangeRate1's output pin feeds the preview display, the
    ''' histogram and, during Cap, GenericFilter1.
    ''' </summary>
    Friend WithEvents Video_Dev As Mitov.VideoLab.DSCapture
    Friend WithEvents Capture_label As System.Windows.Forms.Label
    Friend WithEvents ChangeRate1 As Mitov.VideoLab.ChangeRate
    Friend WithEvents GenericFilter1 As Mitov.VideoLab.GenericFilter

    Friend WithEvents TIFF_Check As System.Windows.Forms.CheckBox
    Friend WithEvents JPG_Check As System.Windows.Forms.CheckBox
    Friend WithEvents BMP_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Cap_label As System.Windows.Forms.Label
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents VMode_size_Combo As System.Windows.Forms.ComboBox
    Friend WithEvents Histogram_Check As System.Windows.Forms.CheckBox

End Class
