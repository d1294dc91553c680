''' <summary>
''' Page that sends one SMS per button click through a GSM device chosen from the lists below.
''' </summary>
Public Class SmsGsmForm
    Inherits System.Web.UI.Page

    ' SMS Pager Control
    Dim objGsmProtocol As AXmsCtrl.SmsProtocolGsm
    Dim objSmsMessage As AXmsCtrl.SmsMessage
    Dim objConstants As AXmsCtrl.SmsConstants

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Put user code to initialize the page here

        objGsmProtocol = New AXmsCtrl.SmsProtocolGsm
        ' The objects are rebuilt on every request, postbacks included, because fields do not
        ' live between requests. Load runs before the click event, so the handler always gets
        ' fresh objects.
        objSmsMessage = New AXmsCtrl.SmsMessage
        objConstants = New AXmsCtrl.SmsConstants

        ' On postback the lists and their selections come back from view state, so they are
        ' filled only on the first request.
        If Not IsPostBack Then
            ' Initialize control
            With ctlDevices

                Dim intDevCount As Integer
                Dim i As Integer
                Dim strDevice As String

                .Items.Clear()

                ' Add the existing devices
                intDevCount = objGsmProtocol.GetDeviceCount

                ' A count of zero adds nothing here. The COM entries still follow, so the list
                ' is never empty and index 0 is valid.
                For i = 0 To intDevCount - 1
                    strDevice = objGsmProtocol.GetDevice(i)
                    .Items.Add(strDevice)
                Next i

                ' Add the COM1 .. COM8 devices
                .Items.Add("COM1")
                .Items.Add("COM2")
                .Items.Add("COM3")
                .Items.Add("COM4")
                .Items.Add("COM5")
                .Items.Add("COM6")
                .Items.Add("COM7")
                .Items.Add("COM8")

                ' Set the first item selected
                .SelectedIndex = 0

            End With

            ' Initialize control
            With ctlDeviceSpeed

                .Items.Clear()

                .Items.Add("Default")
                .Items.Add("1200")
                .Items.Add("2400")
                .Items.Add("4800")
                .Items.Add("9600")
                .Items.Add("19200")
                .Items.Add("38400")
                .Items.Add("57600")
                .Items.Add("115200")

                ' Set the "Default" selected
                .SelectedIndex = 0

            End With

        End If
    End Sub

    Private Sub ctlSendMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlSendMessage.Click

        ' Clear the SMS message object
        objSmsMessage.Clear()

        ' Add recipient
        objSmsMessage.Recipient = ctlRecipient.Text

        ' Add data
        objSmsMessage.Data = ctlMSG.Text

        ' Set format
        If ctlUnicode.Checked Then
            objSmsMessage.Format = objConstants.asMESSAGEFORMAT_UNICODE
        Else
            objSmsMessage.Format = objConstants.asMESSAGEFORMAT_TEXT
        End If

        ' Clear the GSM protocol object
        objGsmProtocol.Clear()

        ' Set Device
        objGsmProtocol.Device = ctlDevices.SelectedItem.ToString

        ' Set Speed
        If ctlDeviceSpeed.SelectedIndex = 0 Then
            ' "Default"
            objGsmProtocol.DeviceSpeed = 0
        Else
            ' Index 0 is "Default" and would not parse. Every other entry is numeric, so
            ' "9600" gives 9600.
            objGsmProtocol.DeviceSpeed = Integer.Parse(ctlDeviceSpeed.SelectedItem.ToString)
        End If

        ' An empty PIN box skips PIN entry.
        If ctlPinCode.Text <> "" Then
            ' Enter PIN code
            objGsmProtocol.EnterPin(ctlPinCode.Text)
            UpdateResult(objGsmProtocol.LastError)

            ' Check result
            If objGsmProtocol.LastError <> 0 Then
                ' Stop before sending if the PIN failed. The result box already shows that
                ' code.
                Exit Sub
            End If
        End If

        ' Send
        objGsmProtocol.Send(objSmsMessage)

        ' Show result
        UpdateResult(objGsmProtocol.LastError)
    End Sub

    Private Sub UpdateResult(ByVal numResult As Integer)
        ' Shows the result as "<code>: <description>".
        ctlResult.Text = numResult.ToString & ": " & objGsmProtocol.GetErrorDescription(numResult)
    End Sub

    'Required by the Web Form Designer
    Private designerPlaceholderDeclaration As System.Object

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

End Class
