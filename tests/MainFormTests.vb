Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MainFormTests
    Const Port As Integer = 18765

    ' The probe goes through this proxy: stubs/Gateway when a test starts it, else nothing answers.
    Public Sub New()
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & Port)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PO1001.xml"), Path.GetTempPath() + "PO1001.xml", True)
    End Sub

    ' Runs stubs/Gateway on this machine until disposed, as stubs/start does.
    Private Class StandIn
        Implements IDisposable
        Private ReadOnly server As Process = Process.Start("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Gateway.exe") & " " & Port)

        Public Sub New()
            For i = 1 To 100
                If MainForm.CheckForInternetConnection() Then Return
                Thread.Sleep(100)
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            server.Kill()
            server.WaitForExit()
        End Sub
    End Class

    ' Shows the form as the program does, with poName as its command line.
    Private Shared Function Open(ByVal poName As String) As MainForm
        Dim app = GetType(MainForm).Assembly.GetType("SendValnoroPO.My.MyProject").GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        GetType(ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(app, New ReadOnlyCollection(Of String)({poName}))
        Dim form As New MainForm
        form.Show()
        Return form
    End Function

    ' Runs action while a timer closes each dialog it opens; returns each dialog's message, or its name.
    Private Shared Function Dialogs(ByVal action As Action) As List(Of String)
        Dim seen As New List(Of String)
        Using timer As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                                           Dim message = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                           seen.Add(If(message Is Nothing, dialog.Name, message.GetValue(dialog)))
                                           dialog.Close()
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return seen
    End Function

    Private Shared Function Find(Of T As Control)(ByVal form As MainForm, ByVal name As String) As T
        Return CType(form.Controls(name), T)
    End Function

    <Fact>
    Public Sub OpeningAPoShowsItsHeaderAndLines()
        Using New StandIn
            Dim form = Open("PO1001.xml")
            Assert.Equal({"C10234", "MAIN", "PO1001"}, {"TextBox1", "TextBox2", "TextBox3"}.Select(Function(n) Find(Of TextBox)(form, n).Text))
            Dim grid = Find(Of DataGridView)(form, "DataGridView1")
            Assert.Equal({"HB-3820", "FW-0500", "ZZ-9999"}, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("ItemNumber").Value))
            Assert.Equal({"Part Number", "Ordered Qty", "WarehouseID"}, {"ItemNumber", "OrderQty", "WarehouseId"}.Select(Function(c) grid.Columns(c).HeaderText))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub OfflineStartShowsFrmErrAndCloses()
        Dim form As MainForm = Nothing
        Assert.Equal({"FrmErr"}, Dialogs(Sub() form = Open("PO1001.xml")))
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub ExitButtonAndFileExitCloseTheForm()
        Using New StandIn
            Dim form = Open("PO1001.xml")
            Find(Of Button)(form, "btnExit").PerformClick()
            Assert.True(form.IsDisposed)
            form = Open("PO1001.xml")
            CType(Find(Of MenuStrip)(form, "MenuStrip1").Items(0), ToolStripMenuItem).DropDownItems(0).PerformClick()
            Assert.True(form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub MissingPoFileGivesAMessageAndEmptyFields()
        Using New StandIn
            Dim form As MainForm = Nothing
            Dim seen = Dialogs(Sub() form = Open("NoSuchPO.xml"))
            Assert.Contains("NoSuchPO.xml", Assert.Single(seen))
            Assert.All({"TextBox1", "TextBox2", "TextBox3"}, Sub(n) Assert.Equal("", Find(Of TextBox)(form, n).Text))
            form.Close()
        End Using
    End Sub
End Class
