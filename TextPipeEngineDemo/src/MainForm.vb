' A Windows Forms front end that runs a chosen TextPipeEngine filter file over the input text box
' and shows either the output or the engine's error text. Browse fills the file name box, which
' both Run and Edit read. Edit hands the file to the shell's "open" action. Each Run creates its
' own engine and quits it on every exit path.
Imports TextPipeEngine
Imports System.IO
Imports System.Runtime.InteropServices


Public Class MainForm

    ''' <summary>
    ''' Passed as ShellExecute's show argument to display the opened window normally.
    ''' </summary>
    Public Const SW_SHOW As Integer = 5

    <DllImport("shell32.dll", EntryPoint:="ShellExecute")> Public Shared Function ShellExecute(ByVal hwnd As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal lpOperation As String, <MarshalAs(UnmanagedType.LPStr)> ByVal file As String, <MarshalAs(UnmanagedType.LPStr)> ByVal params As String, ByVal dir As String, ByVal show As Integer) As Integer
    End Function

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    <STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New MainForm)
    End Sub

    Private Sub OpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Invoke the OpenFile Dialog.
        If OpenFileDialog.ShowDialog() = DialogResult.OK Then
            ' Display the file entry in the
            ' Open File Dialog.
            txtFileName.Text = OpenFileDialog.FileName
        End If
    End Sub

    Private Sub RunButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunButton.Click
        Dim engine As New TextPipeEngine.ApplicationClass
        Dim filter As FilterWindow = engine.newWindow

        ' Cleared first so a successful run shows no error left over from an earlier run.
        lblErr.Text = ""
        filter.openFilter(txtFileName.Text)
        ' A non-empty errorText is the only failure signal checked, so it is tested after each
        ' engine call.
        If (filter.errorText <> "") Then
            lblErr.Text = filter.errorText
            engine.quit()
            Exit Sub
        End If

        OutputText.Text = filter.processString(InputText.Text)
        If filter.errorText <> "" Then
            lblErr.Text = filter.errorText
            engine.quit()
            Exit Sub
        End If

        filter = Nothing
        engine.quit()
        engine = Nothing
    End Sub


    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' Checked first so a missing file shows a message instead of going to the shell.
        If Not File.Exists(txtFileName.Text) Then
            MessageBox.Show("File not exists", "TestPipeEngine", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ShellExecute(Me.Handle.ToInt32, "open", txtFileName.Text, "", "", SW_SHOW)
    End Sub
End Class
