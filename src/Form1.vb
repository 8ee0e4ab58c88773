Imports System.Threading
Imports System.IO
Imports System.Diagnostics

Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Show()
        PictureBox1.Hide()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Label1.Hide()
        PictureBox1.Show()
        ' Sign stays off until the run ends, so a second click cannot sign the same files at once.
        Button2.Enabled = False

        ' Signing runs off the UI thread so the form stays responsive.
        Dim Sign As New Thread(AddressOf ThreadTask)
        ' A background thread does not keep the process alive once the form closes.
        Sign.IsBackground = True
        Sign.Start()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        PictureBox1.Hide()
        ListBox1.Items.Clear()
        Label1.Show()
    End Sub

    Private Sub ThreadTask()
        Try
            Dim Failed As String = ""
            ' A copy of the list, so that Clear or a drop during the run cannot break the loop.
            For Each item In ListBox1.Items.Cast(Of Object)().ToArray()
                Dim PSI As New ProcessStartInfo
                PSI.FileName = "java.exe"
                PSI.CreateNoWindow = True
                PSI.UseShellExecute = False
                ' Output goes beside the input with "-signed" before the extension, so
                ' C:\mods\app.apk gives C:\mods\app-signed.apk. Paths are quoted so spaces
                ' survive, and testsign.jar must sit beside the executable.
                PSI.Arguments = "-classpath """ & Application.StartupPath & "\testsign.jar"" testsign """ & item & """ """ & Path.GetDirectoryName(item) & "\" & Path.GetFileNameWithoutExtension(item) & "-signed" & Path.GetExtension(item) & """"
                ' Waiting makes files sign one at a time, in list order; a non-zero exit code
                ' means the file was not signed.
                Using Signer As Process = Process.Start(PSI)
                    Signer.WaitForExit()
                    If Signer.ExitCode <> 0 Then Failed &= vbCrLf & item
                End Using
            Next
            If Failed <> "" Then Throw New Exception("These file(s) could not be signed:" & Failed)

            ThreadComplete()
        Catch ex As Exception
            ' Controls are touched on the UI thread, as in ThreadComplete.
            Me.Invoke(New Complete(Sub()
                                       PictureBox1.Hide()
                                       Button2.Enabled = True
                                   End Sub))
            MessageBox.Show(ex.Message, Me.Text & " Error", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Delegate Sub Complete()
    Private Sub ThreadComplete()
        If Me.InvokeRequired Then
            ' The worker thread calls this, so it re-enters itself on the UI thread before
            ' touching controls.
            Me.Invoke(New Complete(AddressOf ThreadComplete))
        Else
            PictureBox1.Hide()
            Button2.Enabled = True
            MsgBox("File(s) signed successfully!", MsgBoxStyle.Information, "Success")
        End If
    End Sub

    Private Sub ListBox1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox1.DragDrop
        Dim MyFiles() As String
        ' Assign the files to an array.  
        MyFiles = e.Data.GetData(DataFormats.FileDrop)
        ' Loop through the array and add the files to the list.  
        For Each File In MyFiles
            Label1.Hide()
            ListBox1.Items.Add(File)
        Next
    End Sub

    Private Sub ListBox1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox1.DragEnter
        'Make sure we are only allowing file drops
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Allow them to continue.  
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

End Class
