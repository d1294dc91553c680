' Sends one text SMS over SMPP from the console and can then wait for its delivery status.
' Provider settings come either from the console or from a provider file located through a
' registry install path. They reach the protocol object because its properties are passed ByRef.
' The code connects, sends to a recipient typed on the console, and may poll the delivery status
' every five seconds before it disconnects. Each step checks sms.LastError and runs only if the
' step before it returned zero.
#Region " Imports "
Imports System
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Microsoft.Win32
Imports AXmsCtrl
#End Region

Module SmppDemo

  Sub Main()

    Dim sms As SmsProtocolSmpp = New SmsProtocolSmppClass
    Dim message As SmsMessage = New SmsMessageClass
    Dim smsConstants As SmsConstants = New SmsConstantsClass
    Dim delStatus As SmsDeliveryStatus = Nothing
    Dim sRef As Object

    'Reset smpp instance
    sms.Clear()

    'Read provider settings from console
    ReadSmppProvider(sms, sms.Server, sms.ServerPort, sms.SystemID, sms.SystemPassword)

    Console.WriteLine("Connecting...")
    ' Connect uses the Server, ServerPort, SystemID and SystemPassword values written back by
    ' ReadSmppProvider, and it reports its outcome only through LastError.
    sms.Connect()
    Console.WriteLine("Connect, result: " & sms.LastError & " (" & sms.GetErrorDescription(sms.LastError) & ")")
    'Send SMS messages
    If sms.LastError = 0 Then

      'Clear message buffer
      message.Clear()

      'Read recipient from console
      message.Recipient = ReadRecipient()

      'Define a data format - mandatory
      message.Format = smsConstants.asMESSAGEFORMAT_TEXT

      'Define the data
      message.Data = "ActiveXperts SMS and MMS Toolkit SMPP test message!"

      'Delivery receipt
      message.RequestDeliveryStatus = CInt(ReadYesNo("Do you want a delivery receipt (y/n)? "))

      Console.WriteLine("Sending...")

      ' The returned reference identifies the sent message and is the key passed to QueryStatus
      ' below.
      sRef = sms.Send(message)
      Console.WriteLine("Send, result: " & sms.LastError & " (" & sms.GetErrorDescription(sms.LastError) & ")")
      'Check if delivery of sent message was successfull
      If sms.LastError = 0 Then
        Console.WriteLine("Message Reference: " + sRef)
        ' Each pass queries the status once and sleeps only while the message is not completed, so
        ' a completed status ends the loop without a further wait.
        Do
          delStatus = sms.QueryStatus(sRef)
          If sms.LastError <> 0 Then
            Console.WriteLine("Failed to check delivery, error: " & sms.LastError)
            ' A failed query gives no status to wait on, so polling ends here.
            Exit Do
          Else
            Console.WriteLine("Status (" & sRef & "): " & delStatus.Status.ToString() & _
               " (" & delStatus.StatusDescription & ")")
            If Not delStatus.IsCompleted Then
              Thread.Sleep(5000)
            End If
          End If
        Loop Until delStatus.IsCompleted

      End If

      ' This is reached only after a successful Connect, whether or not the send succeeded.
      Console.WriteLine("Disconnecting...")
      'Disconnect from the server
      sms.Disconnect()

      Console.WriteLine("Disconnected.")
    End If

    Console.WriteLine("Ready.")
    ' The three-second pause keeps the final output visible before the program exits.
    Thread.Sleep(3000)
  End Sub

''' <summary>
''' The server, port, ID and password arguments receive properties of the caller's protocol object
''' by reference, so VB copies the final values back into those properties on return.
''' </summary>
Private Sub ReadSmppProvider(ByVal objSmppProtocol As Object, _
                             ByRef strServer As Object, _
                             ByRef numPort As Object, _
                             ByRef strSystemID As Object, _
                             ByRef strSystemPassword As Object)

    Console.WriteLine("Enter SMPP provider. Type <ENTER> to use the free ActiveXperts SMPP gateway: ")
    Console.Write("  > ")
    strServer = Console.ReadLine()

    ' Empty input selects the provider file, which fills the settings from the protocol object
    ' after it loads the file.
    If (strServer = "") Then
      LoadProviderConfigFromFile(objSmppProtocol, _
      GetProvidersDirectory() & "\Providers\Sms\Smpp\" & "bradenor.smpp", _
                                 strServer, _
                                 numPort, _
                                 strSystemID, _
                                 strSystemPassword)
    Else
      Console.WriteLine("Enter port. Type <ENTER> to use default port 2775: ")
      Console.Write("  > ")
      Dim strPort As String = Console.ReadLine()
      If strPort = "" Then
        numPort = 2775
      Else
        ' Int32.Parse throws a FormatException if the text is not a whole number.
        numPort = Int32.Parse(strPort)
      End If
      Console.WriteLine("Enter SystemID (account ID to login to the provider): ")
      Console.Write("  > ")
      strSystemID = Console.ReadLine()

      Console.WriteLine("Enter SystemPassword (password associated with account ID): ")
      Console.Write("  > ")
      strSystemPassword = Console.ReadLine()

    End If

    Console.WriteLine(vbCr & vbLf & "Provider settings: ")
    Console.WriteLine("  Server: " & strServer)
    Console.WriteLine("  ServerPort: " & numPort)
    Console.WriteLine("  SystemID: " & strSystemID)
    Console.WriteLine("  SystemPassword: " & strSystemPassword)

    Console.WriteLine("")

  End Sub


  Private Function ReadRecipient() As String
    Dim recipient As String
    Dim inputStr As String

    recipient = ""
    Console.WriteLine("Enter recipient (must start with a '+') : ")

    ' The prompt repeats until the input starts with '+' and has at least one more character, so
    ' "+" alone is rejected and "+1" is accepted.
    Do While (recipient = "")
      Console.Write("  > ")
      inputStr = Console.ReadLine()

      'Check if recipient starts with a + sign
      If (((Microsoft.VisualBasic.Left(inputStr, 1)) = "+") And (inputStr.Length > 1)) Then
        recipient = inputStr
      End If
    Loop
    Console.WriteLine("  Recipient: " & recipient & vbCrLf)
    ReadRecipient = recipient
  End Function


  Private Function ReadYesNo(ByRef strTitle) As Boolean

    Console.Write(strTitle)

    Dim input As String

    input = Console.ReadLine()
    Console.WriteLine()
    ' Only the first character counts, and empty input returns False. The caller applies CInt to
    ' the result, which turns True into -1 and False into 0.
    If (input.StartsWith("y") Or input.StartsWith("Y")) Then
      'Return true in case of an y
      ReadYesNo = True
    Else
      'return false in case of an n or whatever
      ReadYesNo = False
    End If
  End Function

  'Helper function to load a smpp config from file
  Public Sub LoadProviderConfigFromFile(ByVal objSmppProtocol As Object, _
                                        ByVal strCfgFile As Object, _
                                        ByRef strServer As Object, _
                                        ByRef numPort As Object, _
                                        ByRef strSystemID As Object, _
                                        ByRef strSystemPassword As Object)

    'Load settings file
    objSmppProtocol.ProviderLoadConfig(strCfgFile)
    ' If loading fails, the ByRef arguments keep the values they came in with, so the server stays
    ' empty.
    If objSmppProtocol.LastError <> 0 Then
      Exit Sub
    End If

    'Read provider settings
    strServer = objSmppProtocol.Server
    numPort = objSmppProtocol.ServerPort

    strSystemID = objSmppProtocol.SystemID
    strSystemPassword = objSmppProtocol.SystemPassword

  End Sub

  'Return providers directory
  Private Function GetProvidersDirectory() As String

    'Open regkey
    Dim regkey As RegistryKey
    ' The key is opened read-only, and its InstallRoot value is the base folder for the provider
    ' file path built in ReadSmppProvider.
    regkey = Registry.LocalMachine.OpenSubKey("Software\BradeNor\SMS and MMS Toolkit", False)
    GetProvidersDirectory = regkey.GetValue("InstallRoot").ToString()
    regkey.Close()

  End Function

End Module
