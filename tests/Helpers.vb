<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Opens the real Form1 and works its controls as a user does.</summary>
Module Helpers

    Function ShowForm() As Form1
        Dim form As New Form1()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Function Ctl(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls(name), T)
    End Function

    ''' <summary>Raises a protected event method such as OnDragDrop, as a real drag would.</summary>
    Sub Raise(target As Control, method As String, args As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {args})
    End Sub

    Function FileDrop(path As String) As DragEventArgs
        Return New DragEventArgs(New DataObject(DataFormats.FileDrop, {path}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
    End Function

    Function NewDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Writes a DXF whose ENTITIES section holds the given entities, each as name and
    ''' group code/value pairs.</summary>
    Function WriteDxf(dir As String, ParamArray entities As String()()) As String
        Dim lines As New List(Of String) From {"  0", "SECTION", "  2", "ENTITIES"}
        For Each part In entities
            lines.Add("  0")
            lines.AddRange(part)
        Next
        lines.AddRange({"  0", "ENDSEC", "  0", "EOF"})
        Dim file As String = Path.Combine(dir, "part.dxf")
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    Function Entity(name As String, x As String, y As String, z As String, Optional r As String = Nothing) As String()
        Dim lines As New List(Of String) From {name, "  8", "0", " 10", x, " 20", y, " 30", z}
        If r IsNot Nothing Then lines.AddRange({" 40", r})
        Return lines.ToArray()
    End Function

    ''' <summary>Runs the action, closes the message box it shows, and returns its caption.</summary>
    Function MessageCaption(action As Action) As String
        Dim caption As String = Nothing
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       If Not TypeOf open Is Form1 Then
                                           caption = open.Text
                                           timer.Stop()
                                           open.Close()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        action()
        timer.Dispose()
        Return caption
    End Function

    ''' <summary>Runs the action with a notepad.exe first on PATH that records its command line,
    ''' and returns the paths it was started on. The action must show no message box.</summary>
    Function OpenedInNotepad(action As Action) As String
        Dim dir As String = NewDir()
        Dim log As String = Path.Combine(dir, "opened.txt")
        Dim notepad As String = Path.Combine(dir, "notepad.exe")
        File.WriteAllText(notepad, "#!/bin/sh" & vbLf & "echo ""$*"" >> """ & log & """" & vbLf)
        Process.Start("chmod", "+x " & notepad).WaitForExit()
        Dim oldPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", dir & ":" & oldPath)
        Try
            Assert.Null(MessageCaption(action))
            Dim waited As Integer = 0
            While Not File.Exists(log) AndAlso waited < 10000
                Threading.Thread.Sleep(100)
                waited += 100
            End While
            Threading.Thread.Sleep(200)
            Return If(File.Exists(log), File.ReadAllText(log).Trim(), "")
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try
    End Function

End Module
