' Shows a purchase order read from an XML file in the temp folder, posts it to a gateway, and
' displays the reply. On load the form checks that the web can be reached, then loadPO takes the
' file name from the first command-line argument and fills the header text boxes and the line-item
' grid. The send button rebuilds the same path, posts the file's XML as a form field to the URL in
' the GatewayUrl app setting, and saves the reply to a fixed file in the temp folder. loadResponse
' then reads that file into the list boxes and the grid, and Button1 can reload the saved reply
' without sending again.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Net
Public Class MainForm
    ''' <summary>
    ''' The connectivity check runs before the order is loaded. If it fails, the error form is shown
    ''' modally and disposed, and then this form is asked to close.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If CheckForInternetConnection() = False Then
            Dim FrmErr As FrmErr = New FrmErr
            FrmErr.ShowDialog()
            FrmErr.Dispose()
            Me.Close()
        End If

        ' Transparent labels let the form's background show through behind their text.
        Label1.BackColor = Color.Transparent
        Label2.BackColor = Color.Transparent
        Label3.BackColor = Color.Transparent


        loadPO()
    End Sub
    ''' <summary>
    ''' Returns True as soon as a read stream to a fixed public address opens. Any exception, such
    ''' as a DNS failure or a timeout, is caught and gives False. The Using blocks dispose the
    ''' stream and the client on both paths.
    ''' </summary>
    Public Shared Function CheckForInternetConnection() As Boolean
        Try
            Using client = New WebClient()
                Using stream = client.OpenRead("http://www.google.com")
                    Return True
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The path is a plain concatenation. GetTempPath ends with a separator, so "C:\Temp\" plus
    ''' "PO1.xml" gives "C:\Temp\PO1.xml". With no argument, cmdArgs(0) throws, and the catch shows
    ''' the message.
    ''' </summary>
    Private Sub loadPO()
        'Read in xml as dataset and bind LineItemInfo table to datagrid 
        Dim tpath As String = System.IO.Path.GetTempPath()
        Dim cmdArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs
        Try
            ' The first command-line argument is the PO file name, taken relative to the temp folder.
            Dim poNum As String = cmdArgs(0)
            Dim fpath As String = tpath + poNum

            Dim poXML As DataSet = New DataSet
            ' ReadXml infers one table per repeating element. A missing OrderHeader or
            ' LineItemInfo table makes Tables(...) return Nothing, and the resulting exception
            ' lands in the catch.
            poXML.ReadXml(fpath)
            ' The header fields are taken by column position (0, 2 and 3) in the first row.
            ' Reordering the header's child elements in the XML changes which values fill the text
            ' boxes.
            TextBox1.Text = poXML.Tables("OrderHeader").Rows(0).Item(0).ToString
            TextBox2.Text = poXML.Tables("OrderHeader").Rows(0).Item(2).ToString
            TextBox3.Text = poXML.Tables("OrderHeader").Rows(0).Item(3).ToString

            ' Binding generates the grid columns from the table's column names. The Columns("...")
            ' lookups below need those exact names; one missing name throws and skips the rest of
            ' the setup.
            Me.DataGridView1.DataSource = poXML.Tables("LineItemInfo")

            With Me.DataGridView1
                'Configure item number column 
                With .Columns("ItemNumber")
                    .HeaderText = "Part Number"
                    .Width = 150
                    .ReadOnly = True
                    .DefaultCellStyle.Format = "a"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .ReadOnly = True
                End With
                'Configure Order Qty
                With .Columns("OrderQty")
                    .HeaderText = "Ordered Qty"
                    .Width = 100
                    .DefaultCellStyle.Format = "##.0"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .ReadOnly = True
                End With

                'Configure Warehouse column 
                With .Columns("WarehouseId")
                    .HeaderText = "WarehouseID"
                    .Width = 100
                    .DefaultCellStyle.Format = "##.0"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .ReadOnly = True
                End With

            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub exitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitToolStripMenuItem.Click
        Me.Close()
    End Sub


    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        sendQuavatix()

    End Sub

    ''' <summary>
    ''' The request body is beg, then the URL-encoded file text, then fin. UrlEncode turns "&lt;a
    ''' b&gt;" into "%3Ca+b%3E", so the XML stays inside the single Data field.
    ''' </summary>
    Private Sub sendQuavatix()
        Dim tpath As String = System.IO.Path.GetTempPath()
        Dim cmdArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs
        Try
            Dim poNum As String = cmdArgs(0)
            Dim fpath As String = tpath + poNum
            ' The reply always goes to this one temp-folder file and is overwritten on each send.
            ' Button1 reads the same path, so it shows the latest reply.
            Dim respath As String = tpath + "QuavatixResponse.xml"


            'Create the post request and send

            Dim myHttpWebResponse As HttpWebResponse = Nothing
            Dim requestWriter As Stream = Nothing
            ' If the GatewayUrl setting is absent, New Uri throws. The outer catch then shows the
            ' generic failure message.
            Dim uri As Uri = New Uri(System.Configuration.ConfigurationManager.AppSettings("GatewayUrl"))
            Dim myHttpWebRequest As HttpWebRequest = CType(WebRequest.Create(uri), HttpWebRequest)
            myHttpWebRequest.Method = "POST"
            myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
            Dim beg As String = "?OutputType=1&InputType=1&Data="
            Dim fin As String = "&SubscriberID=YOUR_SUBSCRIBER_ID&SubscriberPassword=YOUR_SUBSCRIBER_PASSWORD&TransactionName=CreateOrder"
            Dim strB As StringBuilder = New StringBuilder
            strB.Append(beg)
            ' Line breaks and tabs are stripped and the XML is URL-encoded, so it travels as one field value. Empty
            ' WebUserID and WebProcessID elements are written as explicit open/close pairs, "^"
            ' becomes a space, and the request element's start and end tags are rewritten.
            strB.Append(WebUtility.UrlEncode(My.Computer.FileSystem.ReadAllText(fpath).Replace(vbCr, "").Replace(vbLf, "").Replace(vbTab, "").Replace("<WebUserID />", "<WebUserID></WebUserID>").Replace("<WebProcessID />", "<WebProcessID></WebProcessID>").Replace("^", " ").Replace("</requestname=""CreateOrder"">", "</request>").Replace("<requestname=""CreateOrder"">", "<request name=""CreateOrder"">")))
            strB.Append(fin)

            ' ContentLength must be set before GetRequestStream and counts UTF-8 bytes. Here every
            ' character is ASCII after encoding, so the byte count equals the string length.
            Dim byteArray As Byte() = Encoding.UTF8.GetBytes(strB.ToString())
            myHttpWebRequest.ContentLength = byteArray.Length

            ' The Finally block closes the request stream even if Write throws. Closing it ends
            ' the body before GetResponse is called.
            Try
                requestWriter = myHttpWebRequest.GetRequestStream()
                requestWriter.Write(byteArray, 0, byteArray.Length)
            Finally
                If (requestWriter IsNot Nothing) Then
                    requestWriter.Close()
                End If
            End Try

            Try
                ' The reply is written to disk first and then parsed from that file by
                ' loadResponse, rather than from the string in memory. GetResponse throws on HTTP
                ' error statuses, which ends in the outer catch.
                myHttpWebResponse = CType(myHttpWebRequest.GetResponse(), HttpWebResponse)
                Dim sr As StreamReader = New StreamReader(myHttpWebResponse.GetResponseStream())
                Dim response As String = sr.ReadToEnd()
                My.Computer.FileSystem.WriteAllText(respath, response, False)
                loadResponse(respath)
            Finally
                If (myHttpWebResponse IsNot Nothing) Then
                    myHttpWebResponse.Close()
                End If
            End Try
        Catch exp As Exception
            ' A missing argument, an unreadable file, a config problem, a network failure or an
            ' HTTP error all end here with the same fixed text. Errors inside loadResponse are
            ' caught there and show their own message instead.
            MsgBox("Error! Please submit your order manually.", MsgBoxStyle.Information, "Purchase Order '")
        End Try
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment. Main runs the project's default MainForm
    ''' instance.
    ''' </summary>
    <STAThread()>
    Public Shared Sub Main()

        Application.Run(My.Forms.MainForm)

    End Sub

    ''' <summary>
    ''' The reply needs OrderHeader, LineItemInfo and OrderTotal tables. Items are appended without
    ''' clearing, so loading twice, by sending and then pressing Button1, lists every entry twice.
    ''' </summary>
    Private Sub loadResponse(ByVal fpath As String)
        'Read in xml as dataset and bind LineItemInfo table to datagrid 


        Try
            Dim crdResp As DataSet = New DataSet
            crdResp.ReadXml(fpath)

            ListBox1.Visible = True
            ListBox2.Visible = True


            ' Values are taken by position (0, 2, 4 and 5). The trailing spaces pad each label to
            ' the same width.
            ListBox1.Items.Add("Message       " + crdResp.Tables("OrderHeader").Rows(0).Item(0).ToString)
            ListBox1.Items.Add("Order Number  " + crdResp.Tables("OrderHeader").Rows(0).Item(2).ToString)
            ListBox1.Items.Add("PO Number     " + crdResp.Tables("OrderHeader").Rows(0).Item(4).ToString)
            ListBox1.Items.Add("Amount        " + crdResp.Tables("OrderHeader").Rows(0).Item(5).ToString)

            ' Rebinding replaces the order's rows with the reply's rows, and the grid regenerates
            ' its columns from the reply table, so they are configured again below.
            Me.DataGridView1.DataSource = crdResp.Tables("LineItemInfo")

            With Me.DataGridView1
                'Configure item number column 
                With .Columns("ItemNumber")
                    .HeaderText = "Part Number"
                    .Width = 150
                    .ReadOnly = True
                    .DefaultCellStyle.Format = "a"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .ReadOnly = True
                End With

                'Configure item description column 
                With .Columns("Description")
                    .HeaderText = "Description"
                    .Width = 280
                    .DefaultCellStyle.Format = "a"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .ReadOnly = True
                End With

                'Configure Order Qty
                With .Columns("OrderQty")
                    .HeaderText = "Ordered Qty"
                    .Width = 100
                    .DefaultCellStyle.Format = "##.0"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .ReadOnly = True
                End With
                'Configure Ship Qty
                With .Columns("ShipQty")
                    .HeaderText = "Shipped Qty"
                    .Width = 100
                    .DefaultCellStyle.Format = "##.0"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .ReadOnly = True
                End With
                'Configure BackOrderQty
                With .Columns("BackOrdQty")
                    .HeaderText = "Qty Backordered"
                    .Width = 120
                    .DefaultCellStyle.Format = "##.0"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .ReadOnly = True
                End With


                'Configure Price column 
                With .Columns("ActualSellPrice")
                    .HeaderText = "Amount"
                    .Width = 75
                    .DefaultCellStyle.Format = "c"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .ReadOnly = True
                End With

                'Configure Total Price column 
                With .Columns("LineAmount")
                    .HeaderText = "Ext Amt"
                    .Width = 75
                    .DefaultCellStyle.Format = "c"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .ReadOnly = True
                End With

                .Columns("UnitOfMeasure").Visible = True
                .Columns("ItemId").Visible = True
                .Columns("WarehouseId").Visible = True
                ' Turning this off removes the blank new-row line at the bottom of the grid.
                .AllowUserToAddRows = False
            End With


            ' The totals come from the first OrderTotal row by position, columns 0 to 3.
            ListBox2.Items.Add("Sales Amount          " + crdResp.Tables("OrderTotal").Rows(0).Item(0).ToString)
            ListBox2.Items.Add("Total Special Charge  " + crdResp.Tables("OrderTotal").Rows(0).Item(1).ToString)

            ListBox2.Items.Add("Trade Discount Amount " + crdResp.Tables("OrderTotal").Rows(0).Item(2).ToString)
            ListBox2.Items.Add("Sales Tax Amount      " + crdResp.Tables("OrderTotal").Rows(0).Item(3).ToString)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Redisplays the reply saved by the last send without contacting the gateway. If no send has
    ''' saved a file yet, ReadXml fails and loadResponse shows the error.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim tpath As String = System.IO.Path.GetTempPath()
        Dim respath As String = tpath + "QuavatixResponse.xml"
        loadResponse(respath)
    End Sub
End Class
