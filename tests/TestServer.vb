<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' All tests share one stand-in, stopped when they end.
<CollectionDefinition("Server")>
Public Class ServerCollection
    Implements ICollectionFixture(Of ServerFixture)
End Class

Public Class ServerFixture
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        StopServer()
    End Sub
End Class

''' <summary>
''' Starts the SQL Server stand-in once for all tests, on a free loopback port, with src/Schema.sql
''' and tests/Data.sql on a new database file, and stops it when the tests end. Runs the library's
''' modal windows with a timer that acts on them.
''' </summary>
Module TestServer

    Private m_ConnectionString As String
    Private m_Server As Process
    Private m_Database As String

    Public ReadOnly Property ConnectionString As String
        Get
            If m_ConnectionString Is Nothing Then Start()
            Return m_ConnectionString
        End Get
    End Property

    Public Sub StopServer()
        If m_Server Is Nothing Then Return
        m_Server.Kill()
        m_Server.WaitForExit()
        File.Delete(m_Database)
    End Sub

    Private Function FreePort() As Integer
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
    End Function

    ' A connection string for a loopback port where nothing listens.
    Public Function UnreachableConnectionString() As String
        Return "Data Source=127.0.0.1," & FreePort() & ";User ID=test;Password=test;Connect Timeout=2"
    End Function

    Private Sub Start()
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(root, "src", "Schema.sql"))
            root = Path.GetDirectoryName(root)
        Loop
        Dim port As Integer = FreePort()
        Dim server As String = Path.Combine(root, "stubs", "SqlServer", "bin", "Debug", "net10.0", "SqlServer.dll")
        m_Database = Path.GetTempFileName()
        Dim args As String = String.Join(" ", {server, port.ToString, m_Database, Path.Combine(root, "src", "Schema.sql"), Path.Combine(root, "tests", "Data.sql")}.Select(Function(a) """" & a & """"))
        m_Server = Process.Start(New ProcessStartInfo("dotnet", args) With {.UseShellExecute = False})
        For i As Integer = 1 To 150
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(200)
            End Try
        Next
        m_ConnectionString = "Data Source=127.0.0.1," & port & ";User ID=test;Password=test;Connect Timeout=5"
    End Sub

    ''' <summary>
    ''' Runs show while a timer closes each message box, keeping its text, and hands the open
    ''' search dialog to act once.
    ''' </summary>
    Public Function Run(ByVal show As Action, Optional ByVal act As Action(Of Form) = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Dim actedAt As Date
        ' Two timers: a message box opened by act blocks the tick that runs act, not the other one.
        Dim closer As New Timer With {.Interval = 100}
        Dim actor As New Timer With {.Interval = 100}
        AddHandler closer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                        messages.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                        f.Close()
                    ElseIf f.Name = "Dia_見積検索" AndAlso f.Visible AndAlso (act Is Nothing OrElse (actedAt > Date.MinValue AndAlso Now > actedAt.AddSeconds(5))) Then
                        messages.Add("still open")
                        f.Close()
                    End If
                Next
            End Sub
        AddHandler actor.Tick,
            Sub()
                ' A dialog whose Load shows messages is visible before Load ends: act after them.
                Dim forms As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
                Dim dialog As Form = forms.FirstOrDefault(Function(f) f.Name = "Dia_見積検索" AndAlso f.Visible)
                If dialog IsNot Nothing AndAlso act IsNot Nothing AndAlso Not forms.Any(Function(f) f.GetType().Name = "MessageBoxForm") Then
                    actor.Stop()
                    actedAt = Now
                    act(dialog)
                End If
            End Sub
        closer.Start()
        actor.Start()
        show()
        closer.Stop()
        actor.Stop()
        Return messages
    End Function

    ''' <summary>
    ''' EstimateSerch.ShowDialog for company 1, as a calling program does it.
    ''' </summary>
    Public Function OpenDialog(ByVal sort As Integer, ByVal act As Action(Of Form), Optional ByVal messages As List(Of String) = Nothing) As EstimateSerch
        Dim dialog As New EstimateSerch
        dialog.ConnectionString = ConnectionString
        dialog.会社CD = 1
        dialog.AppTitle = "テスト"
        dialog.Sort = sort
        Dim shown As List(Of String) = Run(AddressOf dialog.ShowDialog, act)
        If messages IsNot Nothing Then messages.AddRange(shown)
        Return dialog
    End Function

    Public Function Grid(ByVal f As Form) As FarPoint.Win.Spread.SheetView
        Return CType(f.Controls.Find("spd_明細", True)(0), FarPoint.Win.Spread.FpSpread).ActiveSheet
    End Function

    ' The listed rows' cells in one column, without the header row and the hidden template.
    Public Function Listed(ByVal f As Form, Optional ByVal column As Integer = 0) As String()
        Dim sh As FarPoint.Win.Spread.SheetView = Grid(f)
        Return Enumerable.Range(1, sh.RowCount - 2).Select(Function(r) CStr(sh.Cells(r, column).Value)).ToArray()
    End Function

    ' Types the condition and leaves the box, as a user does.
    Public Sub Search(ByVal f As Form, ByVal text As String)
        Dim box As Control = f.Controls.Find("txt_条件", True)(0)
        box.Focus()
        box.Text = text
        f.Controls.Find("spd_明細", True)(0).Focus()
    End Sub

    ' Sends a key to the focused control as the system does: its dialog-key processing, then the
    ' key message itself.
    Public Sub Press(ByVal f As Form, ByVal key As Keys)
        Dim c As Control = f.ActiveControl
        Dim m As Message = Message.Create(c.Handle, &H100, New IntPtr(key), IntPtr.Zero)
        If Not c.PreProcessMessage(m) Then
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {m})
        End If
    End Sub

    Public Sub Click(ByVal f As Form, ByVal name As String)
        CType(f.Controls.Find(name, True)(0), Button).PerformClick()
    End Sub

End Module
