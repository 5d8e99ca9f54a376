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
        For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not dialog.Modal OrElse Answered.Contains(dialog) Then Continue For
            Answered.Add(dialog)
            If dialog.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)))
                dialog.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
            Else
                OtherDialogs.Add(dialog)
                dialog.DialogResult = DialogResult.Cancel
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

    ''' <summary>Starts from the default settings and opens MainForm as My.Application does.</summary>
    Public Function OpenMainForm(ByVal ui As Ui) As ReRakuten2.MainForm
        ReRakuten2.My.Settings.Reset()
        Return ShowMainForm(ui)
    End Function

    ''' <summary>Opens MainForm on the settings as they are.</summary>
    Public Function ShowMainForm(ByVal ui As Ui) As ReRakuten2.MainForm
        Dim form As New ReRakuten2.MainForm()
        form.Show()
        ui.Pump(milliseconds:=300)
        Return form
    End Function

    ''' <summary>Adds a row with the nine columns that the import creates.</summary>
    Public Function AddRow(ByVal form As ReRakuten2.MainForm, ByVal title As String, ByVal url As String, Optional ByVal quantity As String = "変更なし", Optional ByVal maxBid As String = "変更なし", Optional ByVal startPrice As String = "変更なし", Optional ByVal buyNow As String = "変更なし") As ListViewItem
        Return form.ListView1.Items.Add(New ListViewItem(New String() {title, "2026年12月01日 (火) 10時00分", url, quantity, maxBid, startPrice, buyNow, "", ""}))
    End Function
End Module
