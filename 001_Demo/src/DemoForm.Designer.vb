Namespace Demo
Partial Class DemoForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents label9 As System.Windows.Forms.Label
    Friend WithEvents ctlMm1 As System.Windows.Forms.Button
    Friend WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ctlGsm As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents ctlUrlSmsToolkit As System.Windows.Forms.LinkLabel
    Friend WithEvents ctlLicensing As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents groupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ctlDialup As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ctlHttp As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents groupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents ctlSnpp As System.Windows.Forms.Button
    Friend WithEvents label11 As System.Windows.Forms.Label
    Friend WithEvents ctlMm4 As System.Windows.Forms.Button
    Friend WithEvents label10 As System.Windows.Forms.Label
    Friend WithEvents groupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents ctlMm7 As System.Windows.Forms.Button
    Friend WithEvents ctlSmpp As System.Windows.Forms.Button

    ' Required designer variable.
    Private components As System.ComponentModel.IContainer

    ' Clean up any resources being used.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Windows Form Designer generated code"

    ' Required method for Designer support - do not modify
    ' the contents of this method with the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.groupBox8 = New System.Windows.Forms.GroupBox
        Me.label11 = New System.Windows.Forms.Label
        Me.ctlMm7 = New System.Windows.Forms.Button
        Me.groupBox7 = New System.Windows.Forms.GroupBox
        Me.label10 = New System.Windows.Forms.Label
        Me.ctlMm4 = New System.Windows.Forms.Button
        Me.groupBox6 = New System.Windows.Forms.GroupBox
        Me.label9 = New System.Windows.Forms.Label
        Me.ctlMm1 = New System.Windows.Forms.Button
        Me.groupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ctlGsm = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ctlSnpp = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ctlSmpp = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.ctlUrlSmsToolkit = New System.Windows.Forms.LinkLabel
        Me.ctlLicensing = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ctlDialup = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ctlHttp = New System.Windows.Forms.Button
        Me.groupBox8.SuspendLayout()
        Me.groupBox7.SuspendLayout()
        Me.groupBox6.SuspendLayout()
        Me.groupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBox8
        '
        Me.groupBox8.Controls.Add(Me.label11)
        Me.groupBox8.Controls.Add(Me.ctlMm7)
        Me.groupBox8.Location = New System.Drawing.Point(476, 248)
        Me.groupBox8.Name = "groupBox8"
        Me.groupBox8.Size = New System.Drawing.Size(452, 108)
        Me.groupBox8.TabIndex = 44
        Me.groupBox8.TabStop = False
        '
        'label11
        '
        Me.label11.Location = New System.Drawing.Point(170, 16)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(278, 76)
        Me.label11.TabIndex = 25
        Me.label11.Text = "MM7 requires connectivity to an MMSC through the internet/VPN. Select an MM7 pro" & _
            "vider first (MM7 config files are shipped with the product). The protocol is bas" & _
            "ed on SOAP, using HTTP as the transport protocol. The encoding of the messages i" & _
            "s done with XML. "
        '
        'ctlMm7
        '
        Me.ctlMm7.Location = New System.Drawing.Point(8, 16)
        Me.ctlMm7.Name = "ctlMm7"
        Me.ctlMm7.Size = New System.Drawing.Size(150, 24)
        Me.ctlMm7.TabIndex = 24
        Me.ctlMm7.Text = "MMS via MM&7..."
        '
        'groupBox7
        '
        Me.groupBox7.Controls.Add(Me.label10)
        Me.groupBox7.Controls.Add(Me.ctlMm4)
        Me.groupBox7.Location = New System.Drawing.Point(476, 128)
        Me.groupBox7.Name = "groupBox7"
        Me.groupBox7.Size = New System.Drawing.Size(452, 108)
        Me.groupBox7.TabIndex = 43
        Me.groupBox7.TabStop = False
        '
        'label10
        '
        Me.label10.Location = New System.Drawing.Point(170, 16)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(278, 76)
        Me.label10.TabIndex = 25
        Me.label10.Text = "MM4 requires connectivity to an MMSC through the internet/VPN. The protocol is ba" & _
            "sed on SMTP, messages are MIME encoded."
        '
        'ctlMm4
        '
        Me.ctlMm4.Location = New System.Drawing.Point(8, 16)
        Me.ctlMm4.Name = "ctlMm4"
        Me.ctlMm4.Size = New System.Drawing.Size(150, 24)
        Me.ctlMm4.TabIndex = 24
        Me.ctlMm4.Text = "MMS via MM&4..."
        '
        'groupBox6
        '
        Me.groupBox6.Controls.Add(Me.label9)
        Me.groupBox6.Controls.Add(Me.ctlMm1)
        Me.groupBox6.Location = New System.Drawing.Point(476, 8)
        Me.groupBox6.Name = "groupBox6"
        Me.groupBox6.Size = New System.Drawing.Size(452, 108)
        Me.groupBox6.TabIndex = 42
        Me.groupBox6.TabStop = False
        '
        'label9
        '
        Me.label9.Location = New System.Drawing.Point(170, 16)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(278, 76)
        Me.label9.TabIndex = 25
        Me.label9.Text = "The MM1 protocol requires a GPRS modem. Select an MM1 provider first (MM1 config f" & _
            "iles are shipped with the product). The sender sends the MMS to the MMSC through" & _
            " WAP (wireless application protocol) using RRAS (Routing and Remote Access). "
        '
        'ctlMm1
        '
        Me.ctlMm1.Location = New System.Drawing.Point(8, 16)
        Me.ctlMm1.Name = "ctlMm1"
        Me.ctlMm1.Size = New System.Drawing.Size(150, 24)
        Me.ctlMm1.TabIndex = 24
        Me.ctlMm1.Text = "MMS via MM&1..."
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.Label1)
        Me.groupBox1.Controls.Add(Me.ctlGsm)
        Me.groupBox1.Location = New System.Drawing.Point(8, 8)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(452, 108)
        Me.groupBox1.TabIndex = 41
        Me.groupBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(170, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(278, 76)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "GSM modems are designed for medium volume SMS messaging. If you have a GSM modem " & _
            "(or phone) connected to your computer, you can send and receive SMS messages dir" & _
            "ectly using the modem. "
        '
        'ctlGsm
        '
        Me.ctlGsm.Location = New System.Drawing.Point(8, 16)
        Me.ctlGsm.Name = "ctlGsm"
        Me.ctlGsm.Size = New System.Drawing.Size(150, 24)
        Me.ctlGsm.TabIndex = 24
        Me.ctlGsm.Text = "SMS via &GSM..."
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.ctlSnpp)
        Me.GroupBox5.Location = New System.Drawing.Point(480, 368)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(452, 108)
        Me.GroupBox5.TabIndex = 35
        Me.GroupBox5.TabStop = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(170, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(278, 76)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "SNPP stands for Simple Network Pager Protocol. This protocol is most used in the" & _
            " U.S. to send messages to pagers."
        '
        'ctlSnpp
        '
        Me.ctlSnpp.Location = New System.Drawing.Point(8, 16)
        Me.ctlSnpp.Name = "ctlSnpp"
        Me.ctlSnpp.Size = New System.Drawing.Size(150, 24)
        Me.ctlSnpp.TabIndex = 6
        Me.ctlSnpp.Text = "Paging via S&NPP..."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.ctlSmpp)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 128)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(452, 108)
        Me.GroupBox2.TabIndex = 32
        Me.GroupBox2.TabStop = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(170, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(278, 76)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "SMPP is designed for high-volume SMS. Messages are first routed to the SMPP servi" & _
            "ce provider via Internet/VPN. The provider delivers the messages to the recipien" & _
            "t's phone. If you are not subscribed to an SMPP provider, use the ActiveXperts S" & _
            "MPP gateway to send 10 SMS messages for free."
        '
        'ctlSmpp
        '
        Me.ctlSmpp.Location = New System.Drawing.Point(8, 16)
        Me.ctlSmpp.Name = "ctlSmpp"
        Me.ctlSmpp.Size = New System.Drawing.Size(150, 24)
        Me.ctlSmpp.TabIndex = 14
        Me.ctlSmpp.Text = "SMS via &SMPP..."
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(320, 492)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(76, 16)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = ". Source code"
        '
        'ctlUrlSmsToolkit
        '
        Me.ctlUrlSmsToolkit.Location = New System.Drawing.Point(148, 492)
        Me.ctlUrlSmsToolkit.Name = "ctlUrlSmsToolkit"
        Me.ctlUrlSmsToolkit.Size = New System.Drawing.Size(192, 16)
        Me.ctlUrlSmsToolkit.TabIndex = 37
        Me.ctlUrlSmsToolkit.TabStop = True
        Me.ctlUrlSmsToolkit.Text = "ActiveXperts SMS and MMS Toolkit"
        '
        'ctlLicensing
        '
        Me.ctlLicensing.Location = New System.Drawing.Point(488, 496)
        Me.ctlLicensing.Name = "ctlLicensing"
        Me.ctlLicensing.Size = New System.Drawing.Size(152, 23)
        Me.ctlLicensing.TabIndex = 40
        Me.ctlLicensing.Text = "&Licensing..."
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 508)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(400, 16)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "for this application is located in the 'Samples' folder of the installation direc" & _
            "tory."
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 492)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 16)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "This demo application uses"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.ctlDialup)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 368)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(452, 108)
        Me.GroupBox4.TabIndex = 34
        Me.GroupBox4.TabStop = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(170, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(278, 76)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "The TAP/UCP protocol is used for low-volume SMS messaging to send SMS messages ove" & _
            "r a dialup connection using a regular Hayes compatible modem. It is easy to setu" & _
            "p, but very slow and not always reliable. "
        '
        'ctlDialup
        '
        Me.ctlDialup.Location = New System.Drawing.Point(8, 16)
        Me.ctlDialup.Name = "ctlDialup"
        Me.ctlDialup.Size = New System.Drawing.Size(150, 24)
        Me.ctlDialup.TabIndex = 6
        Me.ctlDialup.Text = "SMS via &TAP/UCP..."
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.ctlHttp)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 248)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(452, 108)
        Me.GroupBox3.TabIndex = 33
        Me.GroupBox3.TabStop = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(170, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(278, 76)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "The HTTP protocol is used for medium volume SMS messaging. Messages are first rou" & _
            "ted to the service provider via Internet/VPN. The provider delivers the messages" & _
            " to the recipient's phone. If you are not subscribed to a provider, use the Acti" & _
            "veXperts gateway to send 10 SMS messages for free."
        '
        'ctlHttp
        '
        Me.ctlHttp.Location = New System.Drawing.Point(8, 16)
        Me.ctlHttp.Name = "ctlHttp"
        Me.ctlHttp.Size = New System.Drawing.Size(150, 24)
        Me.ctlHttp.TabIndex = 16
        Me.ctlHttp.Text = "SMS via &HTTP..."
        '
        'DemoForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(938, 531)
        Me.Controls.Add(Me.groupBox8)
        Me.Controls.Add(Me.groupBox7)
        Me.Controls.Add(Me.groupBox6)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ctlUrlSmsToolkit)
        Me.Controls.Add(Me.ctlLicensing)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "DemoForm"
        Me.Text = "ActiveXperts SMS and MMS Toolkit - VB .NET  Demo"
        Me.groupBox8.ResumeLayout(False)
        Me.groupBox7.ResumeLayout(False)
        Me.groupBox6.ResumeLayout(False)
        Me.groupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
