Imports System.Reflection
Imports Mono.Data.Sqlite

''' <summary>
''' Runs the program's forms inside a test as the program joins them: FormMain is the instance that
''' My.Forms holds, each test gets its own database and config.ini, and the message boxes and
''' dialogs that the program shows are answered here while their text is recorded.
''' </summary>
Friend Class Ui
    Implements IDisposable

    Public Shared ReadOnly Folder As String = Path.GetDirectoryName(GetType(NetWorkKANRI.FormMain).Assembly.Location)
    Public ReadOnly Messages As New List(Of String)
    Public Main As NetWorkKANRI.FormMain
    Public ReadOnly DbPath As String = Path.Combine(Path.GetTempPath(), "nwk-" & Guid.NewGuid().ToString("N") & ".accdb")
    ''' <summary>A DialogResult answers the next message box; a Sub(form) handles the next other dialog.</summary>
    Private ReadOnly answers As New Queue(Of Object)
    Private ReadOnly handled As New HashSet(Of Form)
    Private WithEvents ticker As New Timer With {.Interval = 20}

    Public Sub New(Optional ByVal withDatabase As Boolean = True)
        If withDatabase Then
            Exec(File.ReadAllText(Path.Combine(Folder, "schema.sql")))
        End If
        File.WriteAllText(Path.Combine(Folder, "config.ini"), "[DB_INFO]" & vbCrLf & "DBPATH=" & If(withDatabase, DbPath, "") & vbCrLf & "USERID=" & vbCrLf & "PASS=" & vbCrLf)
        ticker.Start()
        Open()
    End Sub

    ''' <summary>Closes the main window and opens it anew, as a restart of the program does.</summary>
    Public Sub Restart()
        Main.Close()
        Main.Dispose()
        Open()
    End Sub

    Private Sub Open()
        Main = NetWorkKANRI.My.MyProject.Forms.FormMain
        ' The program looks for config.ini, PIC and DOC beside itself; inside the test host that is
        ' the folder of NetWorkKANRI.exe.
        SetField(Main, "rootpath", Folder)
        SetField(Main, "picpath", Path.Combine(Folder, "PIC") & Path.DirectorySeparatorChar)
        Main.Show()
        Application.DoEvents()
    End Sub

    Public Shared Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(target, value)
    End Sub

    Public Shared Function Invoke(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    Public Shared Function GetField(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>Answers a file dialog with a path, as typing it and pressing its button does.</summary>
    Public Shared Function ChooseFile(ByVal dialog As FileDialog, ByVal fileName As String) As Action(Of Form)
        Return Sub(f)
                   CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), ComboBox).Text = fileName
                   GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog, {dialog, EventArgs.Empty})
               End Sub
    End Function

    Public Sub Answer(ParamArray items() As Object)
        For Each item As Object In items
            answers.Enqueue(item)
        Next
    End Sub

    Public Function Cell(ByVal row As Integer, ByVal col As Integer) As PictureBox
        Return Main.MyPictureBoxes(row, col)
    End Function

    ''' <summary>Drops palette icon NN.png on a cell, as a drag from the palette does.</summary>
    Public Sub Drop(ByVal icon As Integer, ByVal row As Integer, ByVal col As Integer)
        Dim item As ListViewItem = Main.ListView1.Items.Cast(Of ListViewItem)().First(Function(i) Path.GetFileName(CStr(i.Tag)) = icon.ToString("00") & ".png")
        Invoke(Cell(row, col), "OnDragDrop", New DragEventArgs(New DataObject(item), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    ''' <summary>Releases a mouse button on a cell; a left click twice within the timer makes a double-click.</summary>
    Public Sub Click(ByVal row As Integer, ByVal col As Integer, Optional ByVal button As MouseButtons = MouseButtons.Left)
        Invoke(Cell(row, col), "OnMouseUp", New MouseEventArgs(button, 1, 5, 5, 0))
    End Sub

    ''' <summary>Waits until the double-click timer has run out, so that the next click is a single one.</summary>
    Private Sub Settle()
        Do While Main.Timer1.Enabled
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>A single click on a cell, after any earlier click has stopped counting toward a double-click.</summary>
    Public Sub SelectCell(ByVal row As Integer, ByVal col As Integer)
        Settle()
        Click(row, col)
    End Sub

    Public Sub Exec(ByVal sql As String)
        Using con As New SqliteConnection("Data Source=" & DbPath)
            con.Open()
            Call New SqliteCommand(sql, con).ExecuteNonQuery()
        End Using
    End Sub

    Public Function Rows(ByVal sql As String) As DataTable
        Dim ds As New DataSet
        Using con As New SqliteConnection("Data Source=" & DbPath)
            Call New SqliteDataAdapter(sql, con).Fill(ds, "t")
        End Using
        Return ds.Tables("t")
    End Function

    Private Sub ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ticker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Not f.Modal OrElse handled.Contains(f) OrElse Not f.Visible Then
                Continue For
            End If
            Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                handled.Add(f)
                Messages.Add(CStr(text.GetValue(f)))
                f.DialogResult = If(answers.Count > 0 AndAlso TypeOf answers.Peek() Is DialogResult, CType(answers.Dequeue(), DialogResult), DialogResult.OK)
            ElseIf answers.Count > 0 AndAlso TypeOf answers.Peek() Is [Delegate] Then
                handled.Add(f)
                ' Run from the dialog's own message loop, so that the dialog may show message boxes.
                f.BeginInvoke(answers.Dequeue(), f)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Close()
        Main.Dispose()
        ticker.Stop()
        ticker.Dispose()
        File.Delete(DbPath)
    End Sub
End Class
