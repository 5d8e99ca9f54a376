Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: runs a test body on a thread of its own with a Windows Forms message loop, and
''' answers the message boxes the program shows, recording their texts.
''' </summary>
Public Class Ui
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answers As New Queue(Of DialogResult)
    Public ReadOnly OtherDialogs As New List(Of Form)
    ''' <summary>Runs on each tick, also while the program waits in a loop of its own.</summary>
    Public Watch As Action
    ' Drives any other modal dialog from its own message loop; without it the dialog is cancelled.
    Public OnDialog As Action(Of Form)
    Private ReadOnly Answered As New HashSet(Of Form)
    Private WithEvents Ticker As New System.Windows.Forms.Timer With {.Interval = 50}

    Public Shared Sub Run(ByVal body As Action(Of Ui))
        Dim failure As Exception = Nothing
        Dim worker As New Thread(Sub()
                                     Try
                                         Using ui As New Ui()
                                             body(ui)
                                         End Using
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                 End Sub)
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        If Not worker.Join(TimeSpan.FromMinutes(4)) Then Throw New TimeoutException("The test's window thread did not end.")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private Sub New()
        Ticker.Start()
    End Sub

    ''' <summary>Runs the message loop until the condition holds (or for the given time).</summary>
    Public Sub Pump(Optional ByVal until As Func(Of Boolean) = Nothing, Optional ByVal milliseconds As Integer = 20000)
        Dim deadline As DateTime = DateTime.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            If until IsNot Nothing AndAlso until() Then Return
            Thread.Sleep(10)
        Loop While DateTime.Now < deadline
        If until IsNot Nothing Then Throw New TimeoutException("The awaited state was not reached.")
    End Sub

    ''' <summary>The most recent message box text, or "" when none was shown.</summary>
    Public ReadOnly Property LastMessage() As String
        Get
            Return If(Messages.Count = 0, "", Messages(Messages.Count - 1))
        End Get
    End Property

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        If Watch IsNot Nothing Then Watch()
        For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not dialog.Modal OrElse Answered.Contains(dialog) Then Continue For
            Answered.Add(dialog)
            If dialog.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)))
                dialog.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
            Else
                OtherDialogs.Add(dialog)
                If OnDialog Is Nothing Then
                    dialog.DialogResult = DialogResult.Cancel
                Else
                    dialog.BeginInvoke(OnDialog, dialog)
                End If
            End If
        Next
    End Sub

    ''' <summary>Raises a ListView's ColumnClick as a click on that column's header does.</summary>
    Public Shared Sub ClickColumn(ByVal list As ListView, ByVal column As Integer)
        GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list, New Object() {New ColumnClickEventArgs(column)})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub
End Class

''' <summary>Test helper: the main window as the program opens it, and rows in the import's shape.</summary>
Public Module Program
    Public Const PasswordKey As String = "ENCRYPTION_KEY_PLACEHOLDER"
    Private DefaultSite As TestSite

    ''' <summary>Starts from the default settings and opens MainForm as My.Application does.</summary>
    Public Function OpenMainForm(ByVal ui As Ui) As ReRakuten2.MainForm
        ReRakuten2.My.Settings.Reset()
        Return ShowMainForm(ui)
    End Function

    ''' <summary>
    ''' Opens MainForm on the settings as they are, with the browser engine stand-in and a site
    ''' stand-in (one on the stand-in's own data unless a test started its own).
    ''' </summary>
    Public Function ShowMainForm(ByVal ui As Ui) As ReRakuten2.MainForm
        Environment.SetEnvironmentVariable("MONO_BROWSER_ENGINE", "webkit")
        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("SITE_STUB_ADDRESS")) Then
            If DefaultSite Is Nothing Then DefaultSite = New TestSite()
            Environment.SetEnvironmentVariable("SITE_STUB_ADDRESS", DefaultSite.Address)
        End If
        Dim form As New ReRakuten2.MainForm()
        form.Show()
        ui.Pump(milliseconds:=300)
        Return form
    End Function

    ''' <summary>The texts of one column of the list, row by row.</summary>
    Public Function Column(ByVal form As ReRakuten2.MainForm, ByVal index As Integer) As String()
        Return form.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(index).Text).ToArray()
    End Function

    ''' <summary>Adds a row with the nine columns that the import creates.</summary>
    Public Function AddRow(ByVal form As ReRakuten2.MainForm, ByVal title As String, ByVal url As String, Optional ByVal quantity As String = "変更なし", Optional ByVal maxBid As String = "変更なし", Optional ByVal startPrice As String = "変更なし", Optional ByVal buyNow As String = "変更なし") As ListViewItem
        Return form.ListView1.Items.Add(New ListViewItem(New String() {title, "2026年12月01日 (火) 10時00分", url, quantity, maxBid, startPrice, buyNow, "", ""}))
    End Function
End Module

''' <summary>
''' Test helper: the site stand-in on a free loopback port, on the given data file or the
''' stand-in's own; the browser engine stand-in is pointed at it until it is disposed.
''' </summary>
Public Class TestSite
    Implements IDisposable

    Public ReadOnly Site As SiteStub.Site
    Public ReadOnly Address As String

    Public Sub New(Optional ByVal dataFile As String = Nothing)
        Site = New SiteStub.Site(If(dataFile, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "site-data.txt")))
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Site.Start(port)
        Address = "http://127.0.0.1:" & port
        Environment.SetEnvironmentVariable("SITE_STUB_ADDRESS", Address)
    End Sub

    ''' <summary>A data file of the test's own: the stand-in's account and the given item lines.</summary>
    Public Shared Function DataFile(ByVal ParamArray items() As String) As String
        Dim path As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(path, {"news|テスト用のポータル", "user|seller@example.jp|pass1234"}.Concat(items.Select(Function(i) "item|" & i)), Text.Encoding.UTF8)
        Return path
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Site.Stop()
        Environment.SetEnvironmentVariable("SITE_STUB_ADDRESS", Nothing)
    End Sub
End Class
