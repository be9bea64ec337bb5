Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit builds a new instance for each test, so the constructor's proxy and file setup runs before
''' every test.
''' </summary>
Public Class MainFormTests
    Const Port As Integer = 18765 ' App.config points the gateway setting at this port
    ''' <summary>
    ''' The tests expect the form to save the gateway's answer here after a send, and to redisplay
    ''' it from here when Button1 is clicked.
    ''' </summary>
    Private Shared ReadOnly responsePath As String = Path.GetTempPath() + "QuavatixResponse.xml"

    ' The probe goes through this proxy: stubs/Gateway when a test starts it, else nothing answers.
    Public Sub New()
        ' The gateway answers any GET with its page, so the probe succeeds while it runs; with no
        ' process on the port, the connection fails and the probe reports offline.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & Port)
        ' Open passes only the bare name, and PO1002 is written beside this copy, so the temp
        ' folder is where the tests expect the form to look; True overwrites a copy left by an
        ' earlier run.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PO1001.xml"), Path.GetTempPath() + "PO1001.xml", True)
    End Sub

    ' Runs stubs/Gateway on this machine until disposed, as stubs/start does.
    Private Class StandIn
        Implements IDisposable
        ''' <summary>
        ''' The field initializer starts the process before the constructor body runs, and the port
        ''' becomes the gateway's args(0).
        ''' </summary>
        Private ReadOnly server As Process = Process.Start("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Gateway.exe") & " " & Port)

        Public Sub New()
            ' Polls for at most about ten seconds (100 tries, 100 ms apart); if the gateway never
            ' answers, the constructor returns anyway and the test's own asserts fail.
            For i = 1 To 100
                ' Readiness is judged with the form's own probe, so the proxy route is known to
                ' work before any form opens.
                If MainForm.CheckForInternetConnection() Then Return
                Thread.Sleep(100)
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Waiting for exit frees the port before the next test starts another gateway, and
            ' makes later sends in the same test find nothing listening.
            server.Kill()
            server.WaitForExit()
        End Sub
    End Class

    ' Shows the form as the program does, with poName as its command line.
    Private Shared Function Open(ByVal poName As String) As MainForm
        ' My.Application is a non-public static property of the generated My.MyProject type, so
        ' reflection is the only way in.
        Dim app = GetType(MainForm).Assembly.GetType("SendValnoroPO.My.MyProject").GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        ' The form takes its PO name from the command line, so this replaces the arguments the
        ' application object reports with poName alone.
        GetType(ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(app, New ReadOnlyCollection(Of String)({poName}))
        Dim form As New MainForm
        ' Show runs the form's load handling, so dialogs and closes caused by loading happen
        ' during Open; callers wrap Open in Dialogs when they expect any.
        form.Show()
        Return form
    End Function

    ' Runs action while a timer closes each dialog it opens; returns each dialog's message, or its name.
    Private Shared Function Dialogs(ByVal action As Action) As List(Of String)
        Dim seen As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, which keeps pumping messages inside a
        ' modal dialog's loop, so the tick can close a dialog that action is blocked on.
        Using timer As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                                           Dim message = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                           ' A dialog with a private msgbox_text field reports
                                           ' that text; any other dialog, such as FrmErr, reports
                                           ' its Name.
                                           seen.Add(If(message Is Nothing, dialog.Name, message.GetValue(dialog)))
                                           dialog.Close()
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        ' Empty when action opened no modal dialog.
        Return seen
    End Function

    Private Shared Function Find(Of T As Control)(ByVal form As MainForm, ByVal name As String) As T
        ' Controls looks only at the form's direct children, so a nested control yields Nothing.
        Return CType(form.Controls(name), T)
    End Function

    Private Shared Function Lines(ByVal form As MainForm, ByVal listBox As String) As IEnumerable(Of String)
        Return Find(Of ListBox)(form, listBox).Items.Cast(Of String)
    End Function

    <Fact>
    Public Sub OpeningAPoShowsItsHeaderAndLines()
        Using New StandIn
            Dim form = Open("PO1001.xml")
            ' Order: customer, warehouse, PO number.
            Assert.Equal({"C10234", "MAIN", "PO1001"}, {"TextBox1", "TextBox2", "TextBox3"}.Select(Function(n) Find(Of TextBox)(form, n).Text))
            Dim grid = Find(Of DataGridView)(form, "DataGridView1")
            ' The grid's placeholder row for new entries is left out.
            Assert.Equal({"HB-3820", "FW-0500", "ZZ-9999"}, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("ItemNumber").Value))
            Assert.Equal({"Part Number", "Ordered Qty", "WarehouseID"}, {"ItemNumber", "OrderQty", "WarehouseId"}.Select(Function(c) grid.Columns(c).HeaderText))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub OfflineStartShowsFrmErrAndCloses()
        Dim form As MainForm = Nothing
        ' No gateway runs here, so the probe fails during load, FrmErr is shown, and the form
        ' closes itself.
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
            ' The first item of the first menu's drop-down.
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
            ' With no PO loaded, sending falls back to the manual-order message.
            Assert.Equal({"Error! Please submit your order manually."}, Dialogs(Sub() Find(Of Button)(form, "btnSend").PerformClick()))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SendShowsTheGatewaysConfirmation()
        ' Deleted first so the File.Exists check proves this send wrote the response.
        File.Delete(responsePath)
        Using New StandIn
            Dim form = Open("PO1001.xml")
            Assert.Empty(Dialogs(Sub() Find(Of Button)(form, "btnSend").PerformClick()))
            ' Skip(1) drops the message line, whose text depends on the item list; SO1001 is the
            ' first order of a freshly started gateway (counter 1000 plus one); 83.78 is 78.30 of
            ' sales plus tax of 78.30 × 0.07 = 5.481, rounded to 5.48.
            Assert.Equal({"Order Number  SO1001", "PO Number     PO1001", "Amount        83.78"}, Lines(form, "ListBox1").Skip(1))
            Dim grid = Find(Of DataGridView)(form, "DataGridView1")
            ' Shipped is the lesser of stock on hand and ordered, and the rest is back-ordered; an
            ' item the gateway doesn't list counts as zero on hand, so all three units are
            ' back-ordered.
            Assert.Equal({"HB-3820 40 0", "FW-0500 10 15", "ZZ-9999 0 3"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", r.Cells("ItemNumber").Value, r.Cells("ShipQty").Value, r.Cells("BackOrdQty").Value)))
            Assert.Equal({"Sales Amount          78.30", "Total Special Charge  0.00", "Trade Discount Amount 0.00", "Sales Tax Amount      5.48"}, Lines(form, "ListBox2"))
            Assert.True(File.Exists(responsePath))
            form.Close()
            ' Signs that mean something in a form body reach the gateway as written.
            File.WriteAllText(Path.GetTempPath() + "PO1002.xml", File.ReadAllText(Path.GetTempPath() + "PO1001.xml").Replace(">PO1001<", ">PO+1 &amp; 2%<"))
            form = Open("PO1002.xml")
            Assert.Empty(Dialogs(Sub() Find(Of Button)(form, "btnSend").PerformClick()))
            Assert.Contains("PO Number     PO+1 & 2%", Lines(form, "ListBox1"))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SendWithNoGatewayAsksForAManualOrder()
        Dim form As MainForm
        Using New StandIn
            form = Open("PO1001.xml")
        End Using
        ' The gateway was killed when the Using block ended, so the send fails after a successful
        ' open.
        Assert.Equal({"Error! Please submit your order manually."}, Dialogs(Sub() Find(Of Button)(form, "btnSend").PerformClick()))
        ' A failed send leaves the confirmation list empty.
        Assert.Empty(Lines(form, "ListBox1"))
        form.Close()
    End Sub

    <Fact>
    Public Sub Button1RedisplaysTheSavedResponse()
        Dim form As MainForm
        Using New StandIn
            form = Open("PO1001.xml")
        End Using
        Dim saved = <response>
                        <OrderHeader><Message>Saved</Message><CustomerID>C1</CustomerID><OrderNumber>SO7</OrderNumber><WarehouseID>W</WarehouseID><PONumber>PO7</PONumber><Amount>2.14</Amount></OrderHeader>
                        <LineItemInfo><ItemNumber>A-1</ItemNumber><Description>D</Description><OrderQty>5</OrderQty><ShipQty>2</ShipQty><BackOrdQty>3</BackOrdQty><ActualSellPrice>1.00</ActualSellPrice><LineAmount>2.00</LineAmount><UnitOfMeasure>EA</UnitOfMeasure><ItemId>1</ItemId><WarehouseId>W</WarehouseId></LineItemInfo>
                        <OrderTotal><SalesAmount>2.00</SalesAmount><TotalSpecialCharge>0.00</TotalSpecialCharge><TradeDiscountAmount>0.00</TradeDiscountAmount><SalesTaxAmount>0.14</SalesTaxAmount></OrderTotal>
                    </response>
        ' Written after the gateway has gone, so the button can only show what is on disk.
        saved.Save(responsePath)
        Dim button = Find(Of Button)(form, "Button1")
        ' PerformClick does nothing on a button that can't be selected, and the form keeps this
        ' one hidden.
        button.Visible = True
        Assert.Empty(Dialogs(Sub() button.PerformClick()))
        ' Unlike after a send, the message line is checked here too; the 2.14 total is 2.00 of
        ' sales plus 0.14 of tax.
        Assert.Equal({"Message       Saved", "Order Number  SO7", "PO Number     PO7", "Amount        2.14"}, Lines(form, "ListBox1"))
        Assert.Equal("A-1", Assert.Single(Find(Of DataGridView)(form, "DataGridView1").Rows.Cast(Of DataGridViewRow)).Cells("ItemNumber").Value)
        Assert.Equal({"Sales Amount          2.00", "Total Special Charge  0.00", "Trade Discount Amount 0.00", "Sales Tax Amount      0.14"}, Lines(form, "ListBox2"))
        form.Close()
    End Sub
End Class
