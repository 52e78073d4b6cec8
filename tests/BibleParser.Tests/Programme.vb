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
        If Not f.Visible Then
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

    Public Function FenetreBible(f As frmMain, titre As String) As frmRTF
        Return f.MdiChildren.OfType(Of frmRTF)().FirstOrDefault(Function(x) x.Text.StartsWith(titre))
    End Function

End Module
