Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms

' What several test classes need of the system: a program run to its end, the program's dialogs
' answered, and a program of the system replaced by a script that records how it is started.
Friend Module Outils

    ''' <summary>Runs a program to its end and returns what it wrote (UTF-8).</summary>
    Friend Function Executer(programme_ As String, arguments As String) As String
        Dim debut As New ProcessStartInfo(programme_, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Encoding.UTF8}
        Using p As Process = Process.Start(debut)
            Dim sortie As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return sortie
        End Using
    End Function

    ' Answers each message box with its first button (OK, Yes) and counts them; hands a dialog of
    ' the type named to remplir. After 20 s every dialog is closed, so a failure never blocks.
    Friend Function Repondre(messages As List(Of Integer), Optional dialogue As String = "", Optional remplir As Action(Of Form) = Nothing) As IDisposable
        Dim t As New Windows.Forms.Timer() With {.Interval = 200}
        Dim limite As DateTime = Now.AddSeconds(20)
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                   If Now > limite AndAlso f.Modal Then
                                       f.BeginInvoke(New Action(AddressOf f.Close))
                                   ElseIf f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                                       messages.Add(1)
                                       f.Controls.OfType(Of Button)().First().PerformClick()
                                   ElseIf f.GetType().Name = dialogue AndAlso f.Visible Then
                                       remplir(f)
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

End Module

' A script named nom, first on PATH while it lives, in place of a program of the system: it
' writes the arguments it is started with to a file, which Recu reads (waiting up to 10 s).
Friend Class Ouvreur : Implements IDisposable
    Private ReadOnly mRep As String = Path.Combine(Path.GetTempPath(), "iminilog_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly mPath As String = Environment.GetEnvironmentVariable("PATH")

    Public Sub New(nom As String)
        Directory.CreateDirectory(mRep)
        File.WriteAllText(Path.Combine(mRep, nom), "#!/bin/sh" & vbLf & "echo ""$@"" > '" & mRep & "/recu.tmp' && mv '" & mRep & "/recu.tmp' '" & mRep & "/recu'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(mRep, nom)).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", mRep & ":" & mPath)
    End Sub

    Public Function Recu() As String
        Dim fichier As String = Path.Combine(mRep, "recu")
        Dim limite As DateTime = Now.AddSeconds(10)
        While Not File.Exists(fichier) AndAlso Now < limite
            Application.DoEvents()
            Thread.Sleep(100)
        End While
        Return If(File.Exists(fichier), File.ReadAllText(fichier).Trim(), "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PATH", mPath)
    End Sub
End Class
