' Stand-in for the servers on the internet that SendValnoroPO reaches, which can't be had here.
' A GET gets a short page: the public page that CheckForInternetConnection probes, reached through
' the http_proxy setting. A POST to /gatewayAdmin/GatewayClient is the order gateway: for
' TransactionName CreateOrder it prices the order from Items.csv beside this program and answers
' the confirmation that MainForm.loadResponse shows. Usage: mono Gateway.exe PORT
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text

Module Gateway
    Const SalesTaxRate As Decimal = 0.07D
    Private lastOrderNumber As Integer = 1000

    Sub Main(ByVal args As String())
        Dim listener As HttpListener = New HttpListener
        listener.Prefixes.Add("http://+:" + args(0) + "/")
        listener.Start()
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim answer As String = "<html><body>Online</body></html>"
            context.Response.ContentType = "text/html"
            If context.Request.HttpMethod = "POST" AndAlso context.Request.Url.AbsolutePath = "/gatewayAdmin/GatewayClient" Then
                ' A URL-encoded form; the order XML travels in its Data field.
                Dim form = System.Web.HttpUtility.ParseQueryString(New StreamReader(context.Request.InputStream).ReadToEnd())
                If form("TransactionName") <> "CreateOrder" Then
                    context.Response.StatusCode = 400
                    answer = "Unknown transaction"
                Else
                    answer = CreateOrder(XElement.Parse(form("Data"))).ToString()
                    context.Response.ContentType = "text/xml"
                End If
            End If
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(answer)
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub

    Private Function CreateOrder(ByVal order As XElement) As XElement
        Dim items = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Items.csv")).Skip(1).Select(Function(l) l.Split(","c)).ToDictionary(Function(f) f(0))
        ' The header is read by position, as MainForm.loadPO reads it: 0 customer, 2 warehouse, 3 PO number.
        Dim header = order.<OrderHeader>.Elements().ToList()
        Dim missing As New List(Of String)
        Dim lines As New List(Of XElement)
        Dim sales As Decimal = 0
        For Each line In order.<LineItemInfo>
            Dim item As String() = Nothing
            If Not items.TryGetValue(line.<ItemNumber>.Value, item) Then
                ' Not on the list: nothing on hand, so nothing ships.
                missing.Add(line.<ItemNumber>.Value)
                item = {line.<ItemNumber>.Value, "", "", "", "0.00", "0"}
            End If
            Dim ordered As Decimal = Decimal.Parse(line.<OrderQty>.Value, CultureInfo.InvariantCulture)
            Dim shipped As Decimal = Math.Min(Decimal.Parse(item(5), CultureInfo.InvariantCulture), ordered)
            Dim price As Decimal = Decimal.Parse(item(4), CultureInfo.InvariantCulture)
            Dim amount As Decimal = shipped * price
            sales += amount
            lines.Add(<LineItemInfo>
                          <ItemNumber><%= item(0) %></ItemNumber>
                          <Description><%= item(2) %></Description>
                          <OrderQty><%= ordered %></OrderQty>
                          <ShipQty><%= shipped %></ShipQty>
                          <BackOrdQty><%= ordered - shipped %></BackOrdQty>
                          <ActualSellPrice><%= price %></ActualSellPrice>
                          <LineAmount><%= amount %></LineAmount>
                          <UnitOfMeasure><%= item(3) %></UnitOfMeasure>
                          <ItemId><%= item(1) %></ItemId>
                          <WarehouseId><%= line.<WarehouseId>.Value %></WarehouseId>
                      </LineItemInfo>)
        Next
        Dim tax As Decimal = Math.Round(sales * SalesTaxRate, 2)
        lastOrderNumber += 1
        ' The stand-in applies no special charges and no trade discounts.
        Return <response>
                   <OrderHeader>
                       <Message><%= If(missing.Count = 0, "Order created", "Order created; not on the item list: " + String.Join(", ", missing)) %></Message>
                       <CustomerID><%= header(0).Value %></CustomerID>
                       <OrderNumber><%= "SO" & lastOrderNumber %></OrderNumber>
                       <WarehouseID><%= header(2).Value %></WarehouseID>
                       <PONumber><%= header(3).Value %></PONumber>
                       <Amount><%= sales + tax %></Amount>
                   </OrderHeader>
                   <%= lines %>
                   <OrderTotal>
                       <SalesAmount><%= sales %></SalesAmount>
                       <TotalSpecialCharge>0.00</TotalSpecialCharge>
                       <TradeDiscountAmount>0.00</TradeDiscountAmount>
                       <SalesTaxAmount><%= tax %></SalesTaxAmount>
                   </OrderTotal>
               </response>
    End Function
End Module
