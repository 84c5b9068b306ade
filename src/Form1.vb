''' <summary>
''' Runs seven Minecraft maintenance actions, one per button, each on its own BackgroundWorker.
''' Every action asks Yes/No, stops all processes named javaw, then does one job: copies .minecraft
''' from roaming application data to a desktop folder, resets .minecraft while keeping saves,
''' texture packs and a few settings files, or downloads a replacement bin\minecraft.jar from a path
''' under My.Settings.DownloadServer. Busy gates every click, so only one worker runs at a time.
''' Each worker steps the shared counter P and calls ReportProgress, and its ProgressChanged handler
''' turns P into a percentage by dividing by that worker's fixed step count, while Label1 shows the
''' current step. A successful run sets the label back to "v2.0" and P to 0 itself, and the shared
''' RunWorkerCompleted handler does the same only when the worker threw.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Resolved once when the form is built; only the backup worker uses it, as the parent of the
    ''' MCBackup folder.
    ''' </summary>
    Private Desktop As String = My.Computer.FileSystem.SpecialDirectories.Desktop
    ''' <summary>
    ''' Roaming application data folder, read once. Every .minecraft and HMCR path is built by
    ''' appending a backslash path to this string.
    ''' </summary>
    Private AppData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    ''' <summary>
    ''' Step counter shared by all seven workers. Each ProgressChanged handler divides it by its own
    ''' step count, so only one worker runs at a time.
    ''' </summary>
    Private P As Integer
    ''' <summary>
    ''' True while any worker runs. A click then does nothing: RunWorkerAsync would throw for a busy
    ''' worker, and two workers would mix their steps in P and push the bar past 100.
    ''' </summary>
    Private Function Busy() As Boolean
        ' Click handlers call this on the UI thread just before RunWorkerAsync, and IsBusy is
        ' already True when RunWorkerAsync returns, so a quick second click on any button sees the
        ' first run as busy.
        Return BackgroundWorker1.IsBusy OrElse BackgroundWorker2.IsBusy OrElse BackgroundWorker3.IsBusy OrElse BackgroundWorker4.IsBusy OrElse BackgroundWorker5.IsBusy OrElse BackgroundWorker6.IsBusy OrElse BackgroundWorker7.IsBusy
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A click while another action runs is dropped, not queued; the user must click again once
        ' the bar is back at 0.
        If Not Busy() Then BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Not Busy() Then BackgroundWorker2.RunWorkerAsync()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Buttons 3 to 7 each start one rollback worker, and nothing else differs between their
        ' handlers.
        If Not Busy() Then BackgroundWorker3.RunWorkerAsync()

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If Not Busy() Then BackgroundWorker4.RunWorkerAsync()


    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If Not Busy() Then BackgroundWorker5.RunWorkerAsync()

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If Not Busy() Then BackgroundWorker6.RunWorkerAsync()

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        If Not Busy() Then BackgroundWorker7.RunWorkerAsync()

    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' The value passed to ReportProgress is ignored; the handler reads P itself. "/" yields a
        ' Double that Convert.ToInt32 rounds, so P=1 gives 50 and P=2 gives 100, matching the
        ' backup worker's two increments.
        ProgressBar1.Invoke(Sub() ProgressBar1.Value = Convert.ToInt32((100 * P) / 2))
    End Sub

    Private Sub BackgroundWorker2_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker2.ProgressChanged
        ' The reset worker steps P twelve times. P=3 gives 25, and P=5 gives 41.67, which rounds
        ' to 42.
        ProgressBar1.Invoke(Sub() ProgressBar1.Value = Convert.ToInt32((100 * P) / 12))
    End Sub

    Private Sub BackgroundWorker3_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker3.ProgressChanged
        ' The rollback workers step P four times, so the bar reads 25, 50, 75 and then 100.
        ProgressBar1.Invoke(Sub() ProgressBar1.Value = Convert.ToInt32((100 * P) / 4))
    End Sub

    Private Sub BackgroundWorker4_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker4.ProgressChanged
        ' Workers 4 to 7 have the same four increments as worker 3, hence the same divisor here
        ' and in the next three handlers.
        ProgressBar1.Invoke(Sub() ProgressBar1.Value = Convert.ToInt32((100 * P) / 4))
    End Sub

    Private Sub BackgroundWorker5_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker5.ProgressChanged
        ProgressBar1.Invoke(Sub() ProgressBar1.Value = Convert.ToInt32((100 * P) / 4))
    End Sub

    Private Sub BackgroundWorker6_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker6.ProgressChanged
        ProgressBar1.Invoke(Sub() ProgressBar1.Value = Convert.ToInt32((100 * P) / 4))
    End Sub

    Private Sub BackgroundWorker7_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker7.ProgressChanged
        ProgressBar1.Invoke(Sub() ProgressBar1.Value = Convert.ToInt32((100 * P) / 4))
    End Sub

    ''' <summary>
    ''' A worker that throws ends without its own message, so the error is shown here and the bar,
    ''' the label and P go back to idle for the next run.
    ''' </summary>
    Private Sub BackgroundWorker_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted, BackgroundWorker2.RunWorkerCompleted, BackgroundWorker3.RunWorkerCompleted, BackgroundWorker4.RunWorkerCompleted, BackgroundWorker5.RunWorkerCompleted, BackgroundWorker6.RunWorkerCompleted, BackgroundWorker7.RunWorkerCompleted
        ' A normal finish, including one where the user answered No, has no Error. It is left
        ' alone because the worker already reset P and the label itself.
        If e.Error IsNot Nothing Then
            P = 0
            ' RunWorkerCompleted is raised on the UI thread, so the bar and label are set directly
            ' without Invoke.
            ProgressBar1.Value = 0
            Label1.Text = "v2.0"
            ' Only the exception's Message is shown, not its type or stack.
            MsgBox("The action failed: " & e.Error.Message)
        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Any answer other than No continues. On No, DoWork returns at once without touching P or
        ' the label, so the form stays idle.
        If MessageBox.Show("This action will backup all your .minecraft data to your desktop in a folder named MCBackup. Are you sure you wish to continue?", "Backup Minecraft", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then
            Label1.Invoke(Sub() Label1.Text = "Checking for/stopping Minecraft")
            P = P + 1
            BackgroundWorker1.ReportProgress(P)
            ' Every process named javaw is matched, whatever program it belongs to. With none
            ' running the array is empty and the loop does nothing. Kill does not wait for the
            ' process to exit.
            Dim Processes() As Process = Process.GetProcessesByName("javaw")
            Dim Proc As Process
            For Each Proc In Processes
                Proc.Kill()
            Next Proc
            Label1.Invoke(Sub() Label1.Text = "Backing up .minecraft")
            P = P + 1
            ' P is now 2, so the bar already reads 100 while the copy runs.
            BackgroundWorker1.ReportProgress(P)
            ' Overwrite is True, so repeated backups merge into the same MCBackup folder. Files
            ' removed from .minecraft since an earlier backup stay there.
            My.Computer.FileSystem.CopyDirectory(AppData & "\.minecraft", Desktop & "\MCBackup", True)
            ' Reached only if the copy returned. A missing .minecraft makes CopyDirectory throw,
            ' and the completed handler's error path runs instead.
            MsgBox("All data was successfully backed up.")
            ' P is still 2, so this repeats 100 after the message box, which blocked the worker
            ' until dismissed.
            BackgroundWorker1.ReportProgress(P)
            Label1.Invoke(Sub() Label1.Text = "v2.0")
            ' P is reset elsewhere only after a failed run, so without this the next run would start
            ' above 0 and push the bar past 100.
            P = 0
            ' Reporting 0 empties the bar for the next action.
            BackgroundWorker1.ReportProgress(P)
        End If
    End Sub

    Private Sub BackgroundWorker2_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork
        ' The personal files are staged in HMCR before anything is deleted, then copied back into
        ' a fresh .minecraft.
        If MessageBox.Show("This action will save all personal data but will delete any mods installed. Are you sure you wish to continue?", "Reset Minecraft", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then
            Label1.Invoke(Sub() Label1.Text = "Checking for/stopping Minecraft")
            P = P + 1
            BackgroundWorker2.ReportProgress(P)
            Dim Processes() As Process = Process.GetProcessesByName("javaw")
            Dim Proc As Process
            For Each Proc In Processes
                Proc.Kill()
            Next Proc
            Label1.Invoke(Sub() Label1.Text = "Creating needed files")
            P = P + 1
            BackgroundWorker2.ReportProgress(P)
            ' Creating a folder that already exists is not an error, so a HMCR left by an earlier
            ' run is reused.
            My.Computer.FileSystem.CreateDirectory(AppData & "\HMCR")
            Label1.Invoke(Sub() Label1.Text = "Backing up personal data..")
            ' Two increments with no work between them move the bar from 17 straight to 33 (P 2,
            ' 3, 4).
            P = P + 1
            BackgroundWorker2.ReportProgress(P)
            P = P + 1
            BackgroundWorker2.ReportProgress(P)
            ' Each item is copied only if present, so a missing saves folder or settings file is
            ' skipped rather than throwing.
            If My.Computer.FileSystem.DirectoryExists(AppData & "\.minecraft\texturepacks") Then
                My.Computer.FileSystem.CopyDirectory(AppData & "\.minecraft\texturepacks", AppData & "\HMCR\texturepacks", True)
            End If
            P = P + 1
            BackgroundWorker2.ReportProgress(P)
            If My.Computer.FileSystem.DirectoryExists(AppData & "\.minecraft\saves") Then
                My.Computer.FileSystem.CopyDirectory(AppData & "\.minecraft\saves", AppData & "\HMCR\saves", True)
            End If
            P = P + 1
            BackgroundWorker2.ReportProgress(P)
            If My.Computer.FileSystem.FileExists(AppData & "\.minecraft\lastlogin") Then
                ' Overwrite True replaces a copy that HMCR may still hold from a run that stopped
                ' after staging.
                My.Computer.FileSystem.CopyFile(AppData & "\.minecraft\lastlogin", AppData & "\HMCR\lastlogin", True)
            End If
            P = P + 1
            BackgroundWorker2.ReportProgress(P)
            If My.Computer.FileSystem.FileExists(AppData & "\.minecraft\options.txt") Then
                My.Computer.FileSystem.CopyFile(AppData & "\.minecraft\options.txt", AppData & "\HMCR\options.txt", True)
            End If
            P = P + 1
            BackgroundWorker2.ReportProgress(P)
            If My.Computer.FileSystem.FileExists(AppData & "\.minecraft\servers.dat") Then
                My.Computer.FileSystem.CopyFile(AppData & "\.minecraft\servers.dat", AppData & "\HMCR\servers.dat", True)
            End If
            Label1.Invoke(Sub() Label1.Text = "Resetting .minecraft")
            ' The delete comes after every copy, so a failed copy throws before anything in
            ' .minecraft is removed.
            P = P + 1
            BackgroundWorker2.ReportProgress(P)
            ' The existence check keeps DeleteDirectory from throwing when .minecraft is already
            ' gone.
            If My.Computer.FileSystem.DirectoryExists(AppData & "\.minecraft") Then
                My.Computer.FileSystem.DeleteDirectory(AppData & "\.minecraft", FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
            Label1.Invoke(Sub() Label1.Text = "Restoring personal data")
            ' Again two increments back to back, taking the bar to 83 and then 92 (P=10, 11).
            P = P + 1
            BackgroundWorker2.ReportProgress(P)
            P = P + 1
            BackgroundWorker2.ReportProgress(P)
            ' CopyDirectory creates .minecraft again, holding only what was staged. If nothing was
            ' staged, it comes back empty.
            My.Computer.FileSystem.CopyDirectory(AppData & "\HMCR", AppData & "\.minecraft", True)
            ' HMCR is cleared once restored, so a later reset restores nothing that is gone by then.
            My.Computer.FileSystem.DeleteDirectory(AppData & "\HMCR", FileIO.DeleteDirectoryOption.DeleteAllContents)
            ' P=12 is the last step, giving 100.
            P = P + 1
            BackgroundWorker2.ReportProgress(P)
            Label1.Invoke(Sub() Label1.Text = "v2.0")
            ' After the reset, bin and the other downloaded files are gone, which is why the
            ' message points to relaunching.
            MsgBox("Your Minecraft has been successfully reset. Launch Minecraft to re-download the newest essential files.")
            ' P goes back to 0 here on success; the completed handler resets it only on error.
            P = 0
            BackgroundWorker2.ReportProgress(P)
        End If
    End Sub

    ''' <summary>
    ''' Rollback to 1.2.5: downloads the replacement and puts it in place of bin\minecraft.jar.
    ''' Workers 4 to 7 repeat these steps with only the URL changed.
    ''' </summary>
    Private Sub BackgroundWorker3_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker3.DoWork
        ' On No, nothing is downloaded and P stays 0.
        If MessageBox.Show("This action will roll back Minecraft to the selected version. Are you sure you want to do this?", "Rollback Minecraft", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then
            Label1.Invoke(Sub() Label1.Text = "Checking for/stopping Minecraft")
            P = P + 1
            BackgroundWorker3.ReportProgress(P)
            ' Minecraft is stopped before the jar is replaced, using the same javaw lookup as the
            ' other actions.
            Dim Processes() As Process = Process.GetProcessesByName("javaw")
            Dim Proc As Process
            For Each Proc In Processes
                Proc.Kill()
            Next Proc
            Label1.Invoke(Sub() Label1.Text = "Checking for minecraft.jar")
            ' P=2 gives 50 in the divide-by-4 handler.
            P = P + 1
            BackgroundWorker3.ReportProgress(P)
            ' DownloadFile without the overwrite argument throws if the target file exists, so a
            ' part left by a failed download is removed first. The old jar is replaced only once the
            ' download is complete.
            If My.Computer.FileSystem.FileExists(AppData & "\.minecraft\bin\minecraft.jar.part") Then
                My.Computer.FileSystem.DeleteFile(AppData & "\.minecraft\bin\minecraft.jar.part")
            End If
            Label1.Invoke(Sub() Label1.Text = "Downloading and installing files")
            ' P=3 shows 75 for the whole download, because DownloadFile blocks the worker until
            ' the file has fully arrived.
            P = P + 1
            BackgroundWorker3.ReportProgress(P)
            ' The URL is My.Settings.DownloadServer plus a fixed path, with spaces written as %20.
            ' A network or server error throws here, leaving the existing jar untouched.
            My.Computer.Network.DownloadFile(My.Settings.DownloadServer & "/Projects/HMCR/Jar%20Files/1.2.5%20Full/minecraft.jar", AppData & "\.minecraft\bin\minecraft.jar.part")
            ' With overwrite True, this replaces an existing minecraft.jar. If none exists, the
            ' .part file is simply renamed.
            My.Computer.FileSystem.MoveFile(AppData & "\.minecraft\bin\minecraft.jar.part", AppData & "\.minecraft\bin\minecraft.jar", True)
            P = P + 1
            ' P=4 is the final step, giving 100.
            BackgroundWorker3.ReportProgress(P)
            MsgBox("Minecraft was successfully rolled back.")
            ' Repeats 100 after the user dismisses the message, which blocked the worker until
            ' then.
            BackgroundWorker3.ReportProgress(P)
            Label1.Invoke(Sub() Label1.Text = "v2.0")
            ' Back to 0 so the next action's bar starts empty.
            P = 0
            BackgroundWorker3.ReportProgress(P)
        End If
    End Sub

    Private Sub BackgroundWorker4_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker4.DoWork
        ' Declining leaves the jar, the bar and P untouched.
        If MessageBox.Show("This action will roll back Minecraft to the selected version. Are you sure you want to do this?", "Rollback Minecraft", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then
            Label1.Invoke(Sub() Label1.Text = "Checking for/stopping Minecraft")
            P = P + 1
            BackgroundWorker4.ReportProgress(P)
            Dim Processes() As Process = Process.GetProcessesByName("javaw")
            Dim Proc As Process
            For Each Proc In Processes
                Proc.Kill()
            Next Proc
            Label1.Invoke(Sub() Label1.Text = "Checking for minecraft.jar")
            P = P + 1
            BackgroundWorker4.ReportProgress(P)
            If My.Computer.FileSystem.FileExists(AppData & "\.minecraft\bin\minecraft.jar.part") Then
                ' All five rollback workers share this .part name, so a partial file left by any
                ' of them is cleared here.
                My.Computer.FileSystem.DeleteFile(AppData & "\.minecraft\bin\minecraft.jar.part")
            End If
            Label1.Invoke(Sub() Label1.Text = "Downloading and installing files")
            P = P + 1
            BackgroundWorker4.ReportProgress(P)
            ' Every rollback writes the same bin\minecraft.jar, so whichever rollback ran last
            ' decides which jar is installed.
            My.Computer.Network.DownloadFile(My.Settings.DownloadServer & "/Projects/HMCR/Jar%20Files/1.0.0%20Full/minecraft.jar", AppData & "\.minecraft\bin\minecraft.jar.part")
            My.Computer.FileSystem.MoveFile(AppData & "\.minecraft\bin\minecraft.jar.part", AppData & "\.minecraft\bin\minecraft.jar", True)
            P = P + 1
            BackgroundWorker4.ReportProgress(P)
            MsgBox("Minecraft was successfully rolled back.")
            ' The bar stays at 100 until the user closes the message box.
            BackgroundWorker4.ReportProgress(P)
            Label1.Invoke(Sub() Label1.Text = "v2.0")
            P = 0
            BackgroundWorker4.ReportProgress(P)
        End If
    End Sub

    Private Sub BackgroundWorker5_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker5.DoWork
        If MessageBox.Show("This action will roll back Minecraft to the selected version. Are you sure you want to do this?", "Rollback Minecraft", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then
            Label1.Invoke(Sub() Label1.Text = "Checking for/stopping Minecraft")
            P = P + 1
            BackgroundWorker5.ReportProgress(P)
            ' If no javaw process is running, GetProcessesByName returns an empty array and no
            ' process is killed.
            Dim Processes() As Process = Process.GetProcessesByName("javaw")
            Dim Proc As Process
            For Each Proc In Processes
                Proc.Kill()
            Next Proc
            Label1.Invoke(Sub() Label1.Text = "Checking for minecraft.jar")
            P = P + 1
            BackgroundWorker5.ReportProgress(P)
            If My.Computer.FileSystem.FileExists(AppData & "\.minecraft\bin\minecraft.jar.part") Then
                My.Computer.FileSystem.DeleteFile(AppData & "\.minecraft\bin\minecraft.jar.part")
            End If
            Label1.Invoke(Sub() Label1.Text = "Downloading and installing files")
            P = P + 1
            BackgroundWorker5.ReportProgress(P)
            ' If this throws, the .part file may remain. The next rollback deletes it before
            ' downloading, and the completed handler resets P and the label.
            My.Computer.Network.DownloadFile(My.Settings.DownloadServer & "/Projects/HMCR/Jar%20Files/1.8.1%20Beta/minecraft.jar", AppData & "\.minecraft\bin\minecraft.jar.part")
            My.Computer.FileSystem.MoveFile(AppData & "\.minecraft\bin\minecraft.jar.part", AppData & "\.minecraft\bin\minecraft.jar", True)
            P = P + 1
            BackgroundWorker5.ReportProgress(P)
            MsgBox("Minecraft was successfully rolled back.")
            BackgroundWorker5.ReportProgress(P)
            Label1.Invoke(Sub() Label1.Text = "v2.0")
            P = 0
            ' Reporting P after it is set to 0 returns the bar to empty once the success message
            ' is closed.
            BackgroundWorker5.ReportProgress(P)
        End If
    End Sub

    Private Sub BackgroundWorker6_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker6.DoWork
        If MessageBox.Show("This action will roll back Minecraft to the selected version. Are you sure you want to do this?", "Rollback Minecraft", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then
            Label1.Invoke(Sub() Label1.Text = "Checking for/stopping Minecraft")
            P = P + 1
            BackgroundWorker6.ReportProgress(P)
            Dim Processes() As Process = Process.GetProcessesByName("javaw")
            Dim Proc As Process
            For Each Proc In Processes
                Proc.Kill()
            Next Proc
            Label1.Invoke(Sub() Label1.Text = "Checking for minecraft.jar")
            P = P + 1
            BackgroundWorker6.ReportProgress(P)
            ' The existence check keeps DeleteFile from throwing when no earlier download was left
            ' behind.
            If My.Computer.FileSystem.FileExists(AppData & "\.minecraft\bin\minecraft.jar.part") Then
                My.Computer.FileSystem.DeleteFile(AppData & "\.minecraft\bin\minecraft.jar.part")
            End If
            Label1.Invoke(Sub() Label1.Text = "Downloading and installing files")
            P = P + 1
            BackgroundWorker6.ReportProgress(P)
            ' The folder name holds spaces, written as %20, so the path is passed to DownloadFile
            ' already encoded.
            My.Computer.Network.DownloadFile(My.Settings.DownloadServer & "/Projects/HMCR/Jar%20Files/1.9%20Pre%205%20Beta/minecraft.jar", AppData & "\.minecraft\bin\minecraft.jar.part")
            My.Computer.FileSystem.MoveFile(AppData & "\.minecraft\bin\minecraft.jar.part", AppData & "\.minecraft\bin\minecraft.jar", True)
            P = P + 1
            ' P=4 here gives 100, because this worker's handler divides by 4.
            BackgroundWorker6.ReportProgress(P)
            MsgBox("Minecraft was successfully rolled back.")
            BackgroundWorker6.ReportProgress(P)
            Label1.Invoke(Sub() Label1.Text = "v2.0")
            P = 0
            BackgroundWorker6.ReportProgress(P)
        End If
    End Sub

    Private Sub BackgroundWorker7_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker7.DoWork
        ' As in every action, only an explicit No stops the run before any process is killed.
        If MessageBox.Show("This action will roll back Minecraft to the selected version. Are you sure you want to do this?", "Rollback Minecraft", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then
            Label1.Invoke(Sub() Label1.Text = "Checking for/stopping Minecraft")
            P = P + 1
            BackgroundWorker7.ReportProgress(P)
            Dim Processes() As Process = Process.GetProcessesByName("javaw")
            Dim Proc As Process
            For Each Proc In Processes
                Proc.Kill()
            Next Proc
            Label1.Invoke(Sub() Label1.Text = "Checking for minecraft.jar")
            P = P + 1
            BackgroundWorker7.ReportProgress(P)
            If My.Computer.FileSystem.FileExists(AppData & "\.minecraft\bin\minecraft.jar.part") Then
                My.Computer.FileSystem.DeleteFile(AppData & "\.minecraft\bin\minecraft.jar.part")
            End If
            Label1.Invoke(Sub() Label1.Text = "Downloading and installing files")
            P = P + 1
            BackgroundWorker7.ReportProgress(P)
            My.Computer.Network.DownloadFile(My.Settings.DownloadServer & "/Projects/HMCR/Jar%20Files/1.7.3%20Beta/minecraft.jar", AppData & "\.minecraft\bin\minecraft.jar.part")
            ' The move happens only after DownloadFile returned, so minecraft.jar is never left
            ' half written by this step.
            My.Computer.FileSystem.MoveFile(AppData & "\.minecraft\bin\minecraft.jar.part", AppData & "\.minecraft\bin\minecraft.jar", True)
            P = P + 1
            BackgroundWorker7.ReportProgress(P)
            MsgBox("Minecraft was successfully rolled back.")
            BackgroundWorker7.ReportProgress(P)
            Label1.Invoke(Sub() Label1.Text = "v2.0")
            ' Resetting P to 0 lets the next action, whichever button starts it, count its steps
            ' from zero.
            P = 0
            BackgroundWorker7.ReportProgress(P)
        End If
    End Sub
End Class
