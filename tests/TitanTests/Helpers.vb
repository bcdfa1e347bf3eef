Imports System.IO
Imports System.Reflection
Imports BRARANIX.Utilities

''' <summary>
''' The stand-in sign from stubs/TitanSign behind a pseudo-terminal of its own, with a fresh copy of
''' the example state file. tests/run.sh sets TITAN_ROOT and builds the sign.
''' </summary>
Public Class SignStandIn
    Implements IDisposable

    Public ReadOnly Port As String
    Public ReadOnly StateFile As String
    Private ReadOnly m_LogFile As String
    Private ReadOnly m_Socat As Process

    Sub New()
        Dim Root As String = Environment.GetEnvironmentVariable("TITAN_ROOT")
        Dim Dir As String = Path.Combine(Path.GetTempPath(), "titan-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dir)
        Port = Path.Combine(Dir, "tty")
        StateFile = Path.Combine(Dir, "sign.vmp")
        m_LogFile = Path.Combine(Dir, "sign.log")
        File.Copy(Path.Combine(Root, "stubs/TitanSign/sign.vmp"), StateFile)
        Dim Exe As String = Path.Combine(Root, "stubs/TitanSign/bin/Debug/net48/TitanSign.exe")
        m_Socat = Process.Start(New ProcessStartInfo("bash", "-c ""exec socat pty,raw,echo=0,link=" & Port &
            " EXEC:'mono " & Exe & " " & StateFile & "' 2>" & m_LogFile & """") With {.UseShellExecute = False})
        Dim Deadline As Date = Now.AddSeconds(10)
        While Not File.Exists(Port) AndAlso Now < Deadline
            Threading.Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>
    ''' What the sign has shown (its standard error).
    ''' </summary>
    Public Function Log() As String
        Using R As New FileStream(m_LogFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), T As New StreamReader(R)
            Return T.ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' The sign's non-volatile memory as it stands in its state file.
    ''' </summary>
    Public Function State() As VarMap
        Dim VM As New VarMap
        VM.FromFile(StateFile)
        Return VM
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Socat.HasExited Then m_Socat.Kill()
        m_Socat.WaitForExit()
    End Sub
End Class

''' <summary>
''' Closes every modal window a handler opens, as a user would: message boxes are recorded in Texts
''' and answered with Answer; other dialogs are handed to OnDialog, which must close them.
''' </summary>
Public Class ModalAnswerer
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    Public OnDialog As Action(Of Form)
    Private WithEvents m_Timer As New Timer With {.Interval = 50}
    Private ReadOnly m_Started As Date = Now

    Sub New(Optional ByVal Answer As DialogResult = DialogResult.OK, Optional ByVal OnDialog As Action(Of Form) = Nothing)
        Me.Answer = Answer
        Me.OnDialog = OnDialog
        m_Timer.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not F.Modal OrElse Not F.Visible Then Continue For
            Dim TextField As FieldInfo = F.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If TextField IsNot Nothing Then
                Texts.Add(CStr(TextField.GetValue(F)))
                F.DialogResult = Answer
            ElseIf Now > m_Started.AddSeconds(20) Then
                ' A dialog the test could not finish is cancelled, so that the test fails instead of hanging.
                Texts.Add("Dialog left open: " & F.Text)
                F.DialogResult = DialogResult.Cancel
            ElseIf OnDialog IsNot Nothing Then
                OnDialog(F)
            End If
        Next
    End Sub

    Public Function AllText() As String
        Return String.Join(vbLf, Texts)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Stop()
        m_Timer.Dispose()
    End Sub

    ''' <summary>
    ''' An OnDialog for Mono's file dialogs: types FileName into the name box and confirms it.
    ''' </summary>
    Public Shared Function ChooseFile(ByVal FileName As String) As Action(Of Form)
        Return Sub(F As Form)
                   Dim Controls As List(Of Control) = F.Controls.Cast(Of Control).ToList()
                   Controls.OfType(Of ComboBox).First(Function(C) C.DropDownStyle <> ComboBoxStyle.DropDownList AndAlso C.GetType() Is GetType(ComboBox)).Text = FileName
                   Controls.OfType(Of Button).First(Function(B) B.Text = "Save" OrElse B.Text = "Open").PerformClick()
               End Sub
    End Function
End Class

Public Module FormDriver
    ''' <summary>
    ''' Runs a private event handler of a form, as its control's event would.
    ''' </summary>
    Public Sub Handle(ByVal Target As Object, ByVal Handler As String, Optional ByVal e As EventArgs = Nothing)
        Target.GetType().GetMethod(Handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {Target, If(e, EventArgs.Empty)})
    End Sub

    Public Function GetField(ByVal Target As Object, ByVal Name As String) As Object
        Return Target.GetType().GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Target)
    End Function

    Public Sub SetField(ByVal Target As Object, ByVal Name As String, ByVal Value As Object)
        Target.GetType().GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Target, Value)
    End Sub

    ''' <summary>
    ''' Lets queued window messages and timers run for a while.
    ''' </summary>
    Public Sub Pump(Optional ByVal Ms As Integer = 300)
        Dim Deadline As Date = Now.AddMilliseconds(Ms)
        While Now < Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>
    ''' A shown main form pointed at the sign's port, as a user leaves it after typing the port in.
    ''' </summary>
    Public Function OpenMainForm(ByVal Sign As SignStandIn) As TitanManager.frmMain
        Dim F As New TitanManager.frmMain
        F.Show()
        Pump(100)
        If Sign IsNot Nothing Then F.cboPorts.Text = Sign.Port
        Return F
    End Function

    ''' <summary>
    ''' Closes the main form and its trace window without the exit question.
    ''' </summary>
    Public Sub CloseMainForm(ByVal F As TitanManager.frmMain)
        CType(GetField(F, "m_Tracer"), Form).Dispose()
        F.Dispose()
    End Sub
End Module
