' Opens a file in the program associated with its type, brings that program to the front, and
' waits for the user to choose what happens once the file is closed. Load launches the file
' through the shell. Shown finds the program's executable name in the registry open command for
' the file's extension, then raises every running process whose name contains it. Replace,
' Duplicate and OK proceed only when MDoc.verifFileClosed accepts the file; otherwise a
' DlgQuestion shows the stored message and the dialog stays open. After closing, the caller reads
' Decision and labelVersion, or the DialogResult in OK mode.
Option Compare Text
Imports System.IO
Public Class DlgCallProcess
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As Long

    ''' <summary>
    ''' 0 for Cancel, 1 for Replace, 2 for Duplicate. It stays 0 when the form is closed any other
    ''' way, including through OK.
    ''' </summary>
    Public Decision As Integer
    ''' <summary>
    ''' Set by the caller before showing to prefill the version box. Only Duplicate overwrites it
    ''' with the typed text.
    ''' </summary>
    Public labelVersion As String

    Private m_newFile As Boolean
    Private m_extFile As String
    Private m_filename As String
    Private m_TitleMes1 As String
    Private m_Mes1 As String
    Private myProcess As New Process
    Private oDlgQuestion As DlgQuestion

    Public Sub New(ByVal newFile As Boolean, ByVal extFile As String, ByVal filename As String, ByVal Title As String, ByVal Question As String, ByVal TitleMes1 As String, ByVal Mes1 As String, ByVal OkCancel As Boolean)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.TopMost = True
        Me.Icon = My.Resources.myDoc3D_icon
        Me.StartPosition = FormStartPosition.CenterParent
        ' When the form still sits at the origin, it is centered on the screen instead of on its
        ' parent.
        If Me.Left = 0 And Me.Top = 0 Then
            Me.StartPosition = FormStartPosition.CenterScreen
        End If
        Me.Text = Title
        lbQuestion.Text = Question
        ' True gives the three-choice layout with a version field. False leaves a single OK button
        ' and shrinks the form.
        If OkCancel Then
            btnDuplicate.Visible = True
            btnCancel.Visible = True
            btnReplace.Visible = True
            lbVersion.Visible = True
            tbVersion.Visible = True
            btnOk.Visible = False
        Else
            btnDuplicate.Visible = False
            btnCancel.Visible = False
            btnReplace.Visible = False
            lbVersion.Visible = False
            tbVersion.Visible = False
            btnOk.Visible = True
            Me.Width = 452
            Me.Height = 129

        End If

        m_newFile = newFile
        m_extFile = extFile
        m_filename = filename
        m_TitleMes1 = TitleMes1
        m_Mes1 = Mes1
    End Sub

    Private Sub DlgCallProcess_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not String.IsNullOrEmpty(labelVersion) Then
            tbVersion.Text = labelVersion
        End If
        Try
            If Not String.IsNullOrEmpty(m_filename) Then
                ' Only an existing file is launched. A new file starts nothing, though Shown still
                ' searches the running processes.
                If Not m_newFile Then
                    myProcess.StartInfo.FileName = m_filename
                    ' Shell execution lets the operating system choose the program registered for
                    ' the extension. ErrorDialog makes the system report a launch failure.
                    myProcess.StartInfo.UseShellExecute = True
                    myProcess.StartInfo.ErrorDialog = True
                    myProcess.StartInfo.CreateNoWindow = False
                    myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                    myProcess.Start()
                End If
            End If
        Catch ex As Exception
            ' Any failure to start closes the dialog as cancelled.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End Try
    End Sub

    Private Sub DlgCallProcess_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            Dim ext As String = System.IO.Path.GetExtension(m_filename)
            Dim processName As String = getProcessName(ext)
            Dim processlist() As Process = Process.GetProcesses()
            For Each Proc As Process In processlist
                ' The match is a case-insensitive substring test, so "excel" matches "EXCEL". Each
                ' match is raised in turn, so the last one ends up in front.
                If Not String.IsNullOrEmpty(processName) AndAlso InStr(Proc.ProcessName, processName, CompareMethod.Text) > 0 Then
                    SetForegroundWindow(Proc.MainWindowHandle)
                End If
            Next
        Catch ex As Exception
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End Try
        
    End Sub

    Private Function getProcessName(ByVal ext As String) As String
        Dim processname As String = Nothing
        ' The default value of HKEY_CLASSES_ROOT\<ext> names the file type. When it is absent,
        ' Nothing is returned and Shown raises no window.
        Dim curext As String = CStr(My.Computer.Registry.GetValue(Literal.ExtentionKey & ext, Nothing, Nothing))
        Dim CheckExtProfile As String
        Dim liste As String()
        Dim file As String

        If Not String.IsNullOrEmpty(curext) Then
            CheckExtProfile = CStr(My.Computer.Registry.GetValue(Literal.ExtentionKey & curext & Literal.KeyDet, Nothing, Nothing))
            ' For a command like "C:\app\prog.exe" "%1", the split gives an empty string, then the
            ' path, and so on. Element 1 is the quoted path, giving "prog". An unquoted command
            ' yields one element, and the whole string is used.
            liste = Split(CheckExtProfile, Literal.WrdSep, -1, CompareMethod.Binary)
            If liste.Length > 1 Then
                file = liste(1)
            Else
                file = liste(0)
            End If
            processname = System.IO.Path.GetFileNameWithoutExtension(file)
        End If
        Return processname
    End Function

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The dialog closes only once the file is no longer held by the program.
        If MDoc.verifFileClosed(m_filename) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            Dim oDlgQuestion As New DlgQuestion(m_TitleMes1, m_Mes1, False)
            oDlgQuestion.ShowDialog()
        End If
    End Sub

    Private Sub DlgCallProcess_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Frees this Process object's resources. The launched program itself keeps running.
        myProcess.Close()
        myProcess.Dispose()
        myProcess = Nothing
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        If MDoc.verifFileClosed(m_filename) Then
            Decision = 1
            Me.Close()
        Else
            oDlgQuestion = New DlgQuestion(m_TitleMes1, m_Mes1, False)
            oDlgQuestion.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Cancel skips the closed-file check.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Decision = 0
        Me.Close()
    End Sub

    Private Sub btnDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDuplicate.Click
        If MDoc.verifFileClosed(m_filename) Then
            Decision = 2
            ' The typed version is kept only for Duplicate.
            labelVersion = tbVersion.Text
            Me.Close()
        Else
            oDlgQuestion = New DlgQuestion(m_TitleMes1, m_Mes1, False)
            oDlgQuestion.ShowDialog()
        End If
    End Sub


    ' Named stand-ins for lost constants: where the registry keeps a file type's open command,
    ' and the quote that splits the command's program path from its arguments.
    Private Class Literal
        Public Const ExtentionKey As String = "HKEY_CLASSES_ROOT\"
        Public Const KeyDet As String = "\shell\open\command"
        Public Const WrdSep As String = """"
    End Class

End Class
