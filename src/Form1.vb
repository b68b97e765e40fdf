' Windows Forms front end that lets the user pick a Mafia II install folder, browse the "sds"
' folders and their library subfolders for .sds archives, and run an external sdstool.exe to
' extract or repack them. Every path is built as MafiaDir\pc\SelectedFolder\library, with
' extracted files kept under library\extracted\currentSDS. Selections cascade through change
' events: cmbSDSFolder fills libCombo via LoadStuff, and libCombo fills lstSDS. The tool runs
' without waiting, so a timer watches for an SDSTool process and reloads the extracted file list
' once it is gone. Extracted .dds files open in Form3 through DevIL.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Security.Permissions
Public Class Form1
    ''' <summary>
    ''' StartsWith is case-sensitive, so "SDSTool" matches "SDSTool" or "SDSToolX" but not
    ''' "sdstool"; process names carry no ".exe" suffix.
    ''' </summary>
    Public Function IsProcessRunning(ByVal name As String) As Boolean
        'check the process name
        For Each clsProcess As Process In Process.GetProcesses()
            Try
                If clsProcess.ProcessName.StartsWith(name) Then
                    Return True
                End If
            Catch ex As InvalidOperationException
                ' The process ended after GetProcesses listed it, so it no longer runs.
            End Try
        Next
        Return False
    End Function
    ''' <summary>
    ''' Name of the selected archive with ".sds" removed, for example "city.sds" becomes "city"; it
    ''' names both the extraction folder and the repacked output file.
    ''' </summary>
    Dim currentSDS As String
    ''' <summary>
    ''' The install is accepted only if pc\Mafia2.exe exists under the chosen folder; the path is
    ''' then stored in My.Settings.MafiaDir, from which every other path is built.
    ''' </summary>
    Private Sub btnMafiaDir_Click(sender As System.Object, e As System.EventArgs) Handles btnMafiaDir.Click
        Dim folderBrowser As New FolderBrowserDialog
        With folderBrowser
            .RootFolder = Environment.SpecialFolder.Desktop
            .SelectedPath = "c:\Program Files (x86)\Steam\steamapps\common\mafia ii"
            .Description = "Select the Mafia II directory"
            If (.ShowDialog = DialogResult.OK) Then
                If Not (File.Exists(.SelectedPath & "\pc\Mafia2.exe")) Then
                    MsgBox("Mafia2.exe could not be located, make sure you selected the main directory of Mafia 2", MsgBoxStyle.Critical, "Mafia2.exe not located")
                Else
                    My.Settings.MafiaDir = .SelectedPath
                    txtMafiaDir.Text = .SelectedPath
                    Dim diR As New IO.DirectoryInfo(My.Settings.MafiaDir & "\pc\")
                    Dim diarr As IO.DirectoryInfo() = diR.GetDirectories()
                    Dim dri As IO.DirectoryInfo
                    cmbSDSFolder.Items.Clear()
                    For Each dri In diarr
                        ' Case-sensitive substring test, so "sds" and "sds_en" are listed but
                        ' "SDS" is not.
                        If dri.Name.Contains("sds") Then
                            cmbSDSFolder.Items.Add(dri.Name)
                        End If
                    Next
                    ' Index 0 must exist, so at least one matching folder is required; the change
                    ' it raises sets SelectedFolder and runs LoadStuff before the explicit call
                    ' below.
                    cmbSDSFolder.SelectedIndex = 0
                    LoadStuff()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Default used until cmbSDSFolder's change handler replaces it with the chosen folder name.
    ''' </summary>
    Dim SelectedFolder As String = "sds"
    ''' <summary>
    ''' Buttons that act on a library or extracted archive stay disabled until a selection enables
    ''' them; folders load only if the saved install path still holds Mafia2.exe.
    ''' </summary>
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        txtMafiaDir.Text = My.Settings.MafiaDir
        btnOP1.Enabled = False
        btnOP2.Enabled = False
        delexSDS.Enabled = False
        If (File.Exists(My.Settings.MafiaDir & "\pc\Mafia2.exe")) Then
            Dim diR As New IO.DirectoryInfo(My.Settings.MafiaDir & "\pc\")
            Dim diarr As IO.DirectoryInfo() = diR.GetDirectories()
            Dim dri As IO.DirectoryInfo
            For Each dri In diarr
                If dri.Name.Contains("sds") Then
                    cmbSDSFolder.Items.Add(dri.Name)
                End If
            Next
            cmbSDSFolder.SelectedIndex = 0
            LoadStuff()
        End If
    End Sub
    ''' <summary>
    ''' Lists the subfolders of the current sds folder as libraries; setting index 0 raises
    ''' libCombo_SelectedIndexChanged, which fills the archive list, so at least one subfolder must
    ''' exist.
    ''' </summary>
    Public Sub LoadStuff()
        Dim diR As New IO.DirectoryInfo(My.Settings.MafiaDir & "\pc\" & SelectedFolder)
        libCombo.Items.Clear()
        Dim diarr As DirectoryInfo() = diR.GetDirectories()
        Dim dri As DirectoryInfo
        For Each dri In diarr
            libCombo.Items.Add(dri.Name)
        Next
        libCombo.SelectedIndex = 0
        lstexSDS.Enabled = True
        lstSDS.Enabled = True
    End Sub
    Private Sub libCombo_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles libCombo.SelectedIndexChanged
        ' A new library means no archive is selected, so the extracted-file list and every button
        ' that acts on an extracted archive are reset; only opening the library folder stays
        ' available.
        Dim diR As New IO.DirectoryInfo(My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString())
        Dim Files As IO.FileInfo() = diR.GetFiles("*.sds")
        Dim Fi As IO.FileInfo
        lstSDS.Items.Clear()
        For Each Fi In Files
            lstSDS.Items.Add(Fi.Name)
        Next
        lstexSDS.Items.Clear()
        btnView.Enabled = False
        pSDS.Enabled = False
        btnOP2.Enabled = False
        delexSDS.Enabled = False
        btnOP1.Enabled = True
    End Sub
    Private Sub lstSDS_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstSDS.MouseDoubleClick
        ' Both a selection and the archive file on disk are required before the tool is started.
        If (lstSDS.SelectedItem IsNot Nothing AndAlso File.Exists(My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\" & lstSDS.SelectedItem.ToString())) Then
            Try
                exSDS.Enabled = False
                lblStatus.Text = "Working..."
                ' Tells the timer to reload the extracted files once the tool is no longer
                ' running.
                LoadDir = 1
                ' Runs: sdstool.exe e -o "library\extracted\name" "library\name.sds"; Chr(34)
                ' quotes each path so spaces such as in "Program Files (x86)" stay in one
                ' argument, and Shell returns at once with the tool's window hidden.
                Shell("sdstool.exe e -o " & Chr(34) & My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\extracted\" & currentSDS & Chr(34) & " " & Chr(34) & My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\" & lstSDS.SelectedItem.ToString() & Chr(34), AppWinStyle.Hide)
            Catch Ex As Exception
                ' Any exception, including Shell failing to start the tool, shows this same
                ' message.
                MsgBox("You did not select a .sds file!", MsgBoxStyle.Critical, "Critical Error")
            End Try
        Else
            MsgBox("You did not select a .sds file!", MsgBoxStyle.Critical, "Critical Error")
        End If
    End Sub
    Private Sub lstSDS_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstSDS.SelectedIndexChanged
        ' The null-conditional leaves the text Nothing when the selection is cleared instead of
        ' throwing.
        currentSDS = Replace(lstSDS.SelectedItem?.ToString(), ".sds", "")
        lstexSDS.Items.Clear()
        btnView.Enabled = False
        ' An archive extracted earlier keeps its folder, so its files are listed and repack, open
        ' and delete are enabled; otherwise those stay off.
        If (lstSDS.SelectedItem IsNot Nothing AndAlso Directory.Exists(My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\extracted\" & currentSDS)) Then
            Dim diR As New IO.DirectoryInfo(My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\extracted\" & currentSDS)
            Dim Files As IO.FileInfo() = diR.GetFiles("*")

            pSDS.Enabled = True
            btnOP2.Enabled = True
            delexSDS.Enabled = True
            Dim Fi As IO.FileInfo
            For Each Fi In Files
                lstexSDS.Items.Add(Fi.Name)
            Next
        Else
            pSDS.Enabled = False
            btnOP2.Enabled = False
            delexSDS.Enabled = False
        End If
    End Sub
    Private Sub exSDS_Click(sender As System.Object, e As System.EventArgs) Handles exSDS.Click
        Try
            exSDS.Enabled = False
            lblStatus.Text = "Working..."
            LoadDir = 1
            Shell("sdstool.exe e -o " & Chr(34) & My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\extracted\" & currentSDS & Chr(34) & " " & Chr(34) & My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\" & lstSDS.SelectedItem.ToString() & Chr(34), AppWinStyle.Hide)
        Catch Ex As Exception
            MsgBox("You did not select a .sds file!", MsgBoxStyle.Critical, "Critical Error")
        End Try
    End Sub
    Private Sub pSDS_Click(sender As System.Object, e As System.EventArgs) Handles pSDS.Click
        Try
            lblStatus.Text = "Working..."
            ' Runs: sdstool.exe c -o "library\name.sds" "library\extracted\name\Stream.xml",
            ' writing the rebuilt archive to the original archive's path.
            Shell("sdstool.exe c -o " & Chr(34) & My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\" & currentSDS & ".sds" & Chr(34) & " " & Chr(34) & My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\extracted\" & currentSDS & "\Stream.xml" & Chr(34), AppWinStyle.Hide)
        Catch Ex As Exception
            MsgBox("Unknown Error", MsgBoxStyle.Critical, "Unknown Error")
        End Try
    End Sub
    ''' <summary>
    ''' Set to 1 when the extracted list must be reloaded after the tool exits; the timer resets it
    ''' to 0 after reloading.
    ''' </summary>
    Dim LoadDir As Integer = 0
    Private Sub timerStatus_Tick(sender As System.Object, e As System.EventArgs) Handles timerStatus.Tick
        ' Click handlers write "Working..." while only the lines below write "Status: Working...",
        ' so this matches from the second tick of any tool run; a repack lasting past one tick
        ' therefore also triggers a reload.
        If (lblStatus.Text = "Status: Working...") Then
            LoadDir = 1
        End If
        ' While the tool runs, extract, repack and open are disabled to prevent overlapping runs;
        ' afterwards only extract is re-enabled here, the rest through the reload below.
        If (IsProcessRunning("SDSTool")) Then
            lblStatus.Text = "Status: Working..."
            exSDS.Enabled = False
            pSDS.Enabled = False
            btnOP2.Enabled = False
        Else
            lblStatus.Text = "Status: Ready"
            exSDS.Enabled = True
        End If
        ' And evaluates both sides, which is harmless here because neither has side effects.
        If ((LoadDir = 1) And (lblStatus.Text = "Status: Ready")) Then
            LoadDir = 0
            lstexSDS.Items.Clear()
            btnView.Enabled = False
            ' Same listing as lstSDS_SelectedIndexChanged, so the view matches what the finished
            ' tool left on disk.
            If (Directory.Exists(My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\extracted\" & currentSDS)) Then
                Dim diR As New IO.DirectoryInfo(My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\extracted\" & currentSDS)
                Dim Files As IO.FileInfo() = diR.GetFiles("*")


                pSDS.Enabled = True
                btnOP2.Enabled = True
                delexSDS.Enabled = True
                Dim Fi As IO.FileInfo
                For Each Fi In Files
                    lstexSDS.Items.Add(Fi.Name)
                Next
            Else
                pSDS.Enabled = False
                btnOP2.Enabled = False
                delexSDS.Enabled = False
            End If
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        About.Show()
    End Sub

    Private Sub btnOP2_Click(sender As System.Object, e As System.EventArgs) Handles btnOP2.Click
        ' Opens Explorer on the current archive's extraction folder, quoted for paths containing
        ' spaces.
        Process.Start("explorer.exe", Chr(34) & My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\extracted\" & currentSDS & Chr(34))
    End Sub

    Private Sub btnOP1_Click(sender As System.Object, e As System.EventArgs) Handles btnOP1.Click
        Process.Start("explorer.exe", Chr(34) & My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & Chr(34))
    End Sub

    Private Sub delexSDS_Click(sender As System.Object, e As System.EventArgs) Handles delexSDS.Click
        If (Directory.Exists(My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\extracted\" & currentSDS)) Then
            ' Recursive delete removes the whole extracted tree; since nothing is left to repack
            ' or open, the related controls are reset.
            Directory.Delete(My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\extracted\" & currentSDS, True)
            lstexSDS.Items.Clear()
            btnView.Enabled = False
            pSDS.Enabled = False
            btnOP2.Enabled = False
            delexSDS.Enabled = False
        End If
    End Sub

    Private Sub cmbSDSFolder_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbSDSFolder.SelectedIndexChanged
        ' SelectedItem is an Object and is converted implicitly to String before the libraries are
        ' reloaded for the new folder.
        SelectedFolder = cmbSDSFolder.SelectedItem
        LoadStuff()
    End Sub
    Private Sub lstexSDS_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstexSDS.MouseDoubleClick
        ' Case-sensitive substring test: "a.dds" qualifies, "a.DDS" does not.
        If (lstexSDS.SelectedItem IsNot Nothing AndAlso lstexSDS.SelectedItem.ToString().Contains(".dds")) Then
            Dim bm As Bitmap = DevIL.DevIL.LoadBitmap(My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\extracted\" & currentSDS & "\" + lstexSDS.SelectedItem)
            ' The previous image is disposed before replacement so its bitmap is released rather
            ' than left to the garbage collector.
            If Form3.PictureBox1.Image IsNot Nothing Then Form3.PictureBox1.Image.Dispose()
            Form3.PictureBox1.Image = bm
            Form3.Show()
        End If
    End Sub

    Private Sub btnView_Click(sender As System.Object, e As System.EventArgs) Handles btnView.Click
        ' btnView is only enabled while a .dds entry is selected, which ensures
        ' lstexSDS.SelectedItem is set here.
        Dim bm As Bitmap = DevIL.DevIL.LoadBitmap(My.Settings.MafiaDir & "\pc\" & SelectedFolder & "\" & libCombo.SelectedItem.ToString() & "\extracted\" & currentSDS & "\" + lstexSDS.SelectedItem)
        If Form3.PictureBox1.Image IsNot Nothing Then Form3.PictureBox1.Image.Dispose()
        Form3.PictureBox1.Image = bm
        Form3.Show()
    End Sub

    Private Sub lstexSDS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstexSDS.SelectedIndexChanged
        ' Keeps btnView in step with the selection, giving the same rule as the double-click
        ' handler.
        If (lstexSDS.SelectedItem IsNot Nothing AndAlso lstexSDS.SelectedItem.ToString().Contains(".dds")) Then
            btnView.Enabled = True
        Else
            btnView.Enabled = False
        End If
    End Sub
End Class
