' Helpers shared by the tests: the program is started once, as My.Application starts it
' (its default frmMain), on fresh copies of the files it writes.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Programme

    Public ReadOnly Property Dossier As String
        Get
            Return My.Application.Info.DirectoryPath
        End Get
    End Property

    ''' <summary>The main window, opened once through the program's own default instance.</summary>
    Public Function Principal() As frmMain
        Dim f As frmMain = Bible_Parser.My.MyProject.Forms.frmMain
        ' As under Application.Run, a worker's RunWorkerCompleted comes back to this thread: xunit's
        ' own context ran it on another thread and resumed the next tests away from the windows.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        If Not f.Visible Then
            ' The pointer stays off the text windows: a hovered word starts its analysis.
            Cursor.Position = New Drawing.Point(0, 0)
            File.WriteAllText(Path.Combine(Dossier, "tools", "tmp", "session.bpf"), "")
            f.Show()
            Attendre()
        End If
        Return f
    End Function

    ''' <summary>Lets the window process its pending messages and background workers.</summary>
    Public Sub Attendre(Optional millisecondes As Integer = 300)
        Dim fin = Date.Now.AddMilliseconds(millisecondes)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Date.Now < fin
    End Sub

    ''' <summary>Runs what opens a modal window (a dialog or a message box); while it is open,
    ''' hands it to 'pendant' (may be Nothing), then closes it.</summary>
    Public Sub AvecDialogue(ouvrir As Action, pendant As Action(Of Form))
        Dim erreur As Exception = Nothing
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim d = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal)
                               If d Is Nothing Then Exit Sub
                               t.Stop()
                               Try
                                   If pendant IsNot Nothing Then pendant(d)
                               Catch ex As Exception
                                   erreur = ex
                               End Try
                               d.Close()
                           End Sub
        t.Start()
        ouvrir()
        t.Stop()
        If erreur IsNot Nothing Then Throw New Exception("Dans le dialogue : " & erreur.Message, erreur)
    End Sub

    ''' <summary>The error log (key 33): a job that logs an error changes it.</summary>
    Public Function Journal() As String
        Dim chemin = Path.Combine(Dossier, "tools", "log", "BP_evenements.log")
        Return If(File.Exists(chemin), File.ReadAllText(chemin), "")
    End Function

    Public Function FenetreBible(f As frmMain, titre As String) As frmRTF
        Return f.MdiChildren.OfType(Of frmRTF)().FirstOrDefault(Function(x) x.Text.StartsWith(titre))
    End Function

End Module
