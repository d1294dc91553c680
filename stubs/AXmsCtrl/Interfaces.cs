// Stand-in for the toolkit's COM interop assembly: one [ComImport] interface per type the
// samples name, each with a CoClass, so `new T()` creates the managed class TClass.
using System.Runtime.InteropServices;

namespace AXmsCtrl
{
    /// <summary>
    /// Unlike the real interop types, these interfaces reach no COM server: each call lands
    /// directly on the managed class named by CoClass. Each interface declares only the members
    /// listed here, fewer than the real control offers.
    /// </summary>
    [ComImport, Guid("a90fc9fe-9ad7-41ed-8c09-00802ff59d1e"), CoClass(typeof(SmsMessageClass))]
    public interface SmsMessage
    {
        void Clear();
        string Data { get; set; }
        int Format { get; set; }
        string Recipient { get; set; }
        string Sender { get; set; }
        int RequestDeliveryStatus { get; set; }
        string Time { get; }
    }

    [ComImport, Guid("b624e6b4-5db9-4e9f-90eb-bbe1526a079e"), CoClass(typeof(SmsDeliveryStatusClass))]
    public interface SmsDeliveryStatus
    {
        int IsCompleted { get; }
        int Status { get; }
        string StatusDescription { get; }
        string StatusCompletedTime { get; }
    }

    [ComImport, Guid("b0689370-4aa6-4478-b999-43248dba6399"), CoClass(typeof(SmsConstantsClass))]
    public interface SmsConstants
    {
        int asMESSAGEFORMAT_TEXT { get; }
        int asMESSAGEFORMAT_TEXT_FLASH { get; }
        int asMESSAGEFORMAT_TEXT_MULTIPART { get; }
        int asMESSAGEFORMAT_UNICODE { get; }
        int asMESSAGEFORMAT_UNICODE_FLASH { get; }
        int asMESSAGEFORMAT_UNICODE_MULTIPART { get; }
        int asMESSAGEFORMAT_DATA { get; }
        int asMESSAGEFORMAT_DATA_UDH { get; }
        int asSMPPMODE_TRANSMITTER { get; }
        int asSMPPMODE_RECEIVER { get; }
    }

    [ComImport, Guid("4b03ef0c-c94e-447e-90c4-11683931cac2"), CoClass(typeof(MmsConstantsClass))]
    public interface MmsConstants
    {
        int asMMS_RECIPIENT_TO { get; }
    }

    [ComImport, Guid("6c205152-7d3d-48d1-83df-9991515c9785"), CoClass(typeof(PagerMessageClass))]
    public interface PagerMessage
    {
        void Clear();
        string Recipient { get; set; }
        string Data { get; set; }
    }

    [ComImport, Guid("25b2398e-af10-4635-8fa7-93b0224471e6"), CoClass(typeof(MmsSlideClass))]
    public interface MmsSlide
    {
        void Clear();
        void AddText(string strText);
        void AddAttachment(string strFile, [Optional] ref object vContentType);
    }

    [ComImport, Guid("323ba504-8607-477e-81cf-0abde723fcfc"), CoClass(typeof(MmsMessageClass))]
    public interface MmsMessage
    {
        void Clear();
        void AddRecipient(string strRecipient, int numType);
        string From { get; set; }
        string Subject { get; set; }
        void AddSlide(ref object objSlide);
    }

    [ComImport, Guid("16099295-b061-488b-ba83-f67ec7ffa2ae"), CoClass(typeof(SmsProtocolHttpClass))]
    public interface SmsProtocolHttp
    {
        int LastError { get; }
        string LogFile { get; set; }
        string GetErrorDescription(int numError);
        void Clear();
        void ProviderLoadConfig(string strFile);
        void ProviderSaveConfig(string strFile);
        string ProviderHost { get; set; }
        int ProviderPort { get; set; }
        string URLText { get; set; }
        string URLBinary { get; set; }
        string URLUnicode { get; set; }
        string ProviderSuccessResponse { get; set; }
        string ProviderErrorResponse { get; set; }
        string ProviderResponse { get; }
        string Send(ref object objMessage);
    }

    [ComImport, Guid("5b8f1491-1aaf-481b-ba71-c60f6b682f3b"), CoClass(typeof(SmsProtocolSmppClass))]
    public interface SmsProtocolSmpp
    {
        int LastError { get; }
        string LogFile { get; set; }
        string GetErrorDescription(int numError);
        void Clear();
        void ProviderLoadConfig(string strFile);
        void ProviderSaveConfig(string strFile);
        string Server { get; set; }
        int ServerPort { get; set; }
        string SystemID { get; set; }
        string SystemPassword { get; set; }
        int SystemMode { get; set; }
        int SystemVersion { get; set; }
        string SystemType { get; set; }
        string AddressRange { get; set; }
        string SystemSourceAddress { get; set; }
        int ServerTimeout { get; set; }
        int ServerKeepAlive { get; set; }
        int SystemThroughput { get; set; }
        int SystemCharSet { get; set; }
        int SystemSourceTON { get; set; }
        int SystemSourceNPI { get; set; }
        int SystemDestinationTON { get; set; }
        int SystemDestinationNPI { get; set; }
        void Connect();
        void Disconnect();
        int IsConnected { get; }
        string Send(ref object objMessage);
        object QueryStatus(string strReference);
        object GetFirstMessage();
        object GetNextMessage();
    }

    [ComImport, Guid("d9e45462-8155-4ce9-aab1-b494178fe1d1"), CoClass(typeof(SmsProtocolGsmClass))]
    public interface SmsProtocolGsm
    {
        int LastError { get; }
        string LogFile { get; set; }
        string GetErrorDescription(int numError);
        void Clear();
        string Device { get; set; }
        int GetDeviceCount();
        string GetDevice(int numIndex);
        int DeviceSpeed { get; set; }
        void EnterPin(string strPin);
        int MessageStorage { get; set; }
        int DeleteAfterReceive { get; set; }
        void Receive();
        object GetFirstMessage();
        object GetNextMessage();
        object QueryStatus(string strReference);
        string Send(ref object objMessage);
        void Activate(string strKey);
    }

    [ComImport, Guid("05137acf-9a11-41e9-a098-a7724d7b3ff1"), CoClass(typeof(SmsProtocolDialupClass))]
    public interface SmsProtocolDialup
    {
        int LastError { get; }
        string LogFile { get; set; }
        string GetErrorDescription(int numError);
        void Clear();
        void ProviderLoadConfig(string strFile);
        void ProviderSaveConfig(string strFile);
        string Device { get; set; }
        int GetDeviceCount();
        string GetDevice(int numIndex);
        int DeviceSpeed { get; set; }
        int DeviceSettings { get; set; }
        int ProviderType { get; set; }
        string ProviderDialString { get; set; }
        string ProviderPassword { get; set; }
        string ProviderResponse { get; }
        string Send(ref object objMessage);
    }

    [ComImport, Guid("d8bea51d-666b-47e0-8059-0c6c2193c300"), CoClass(typeof(PagerProtocolSnppClass))]
    public interface PagerProtocolSnpp
    {
        int LastError { get; }
        string LogFile { get; set; }
        string GetErrorDescription(int numError);
        void Clear();
        string Server { get; set; }
        int ServerPort { get; set; }
        int ServerTimeout { get; set; }
        string ProviderResponse { get; }
        void Send(ref object objMessage);
    }

    [ComImport, Guid("09489397-c6c5-4b77-9478-b229a3860a67"), CoClass(typeof(MmsProtocolMm4Class))]
    public interface MmsProtocolMm4
    {
        int LastError { get; }
        string LogFile { get; set; }
        string GetErrorDescription(int numError);
        void Clear();
        void ProviderLoadConfig(string strFile);
        void ProviderSaveConfig(string strFile);
        string ProviderHost { get; set; }
        string ProviderDomain { get; set; }
        int ProviderPort { get; set; }
        string ProviderAccount { get; set; }
        string ProviderPassword { get; set; }
        void Send(ref object objMessage);
    }

    [ComImport, Guid("678c1c72-5aaa-4c81-a88c-f6b8c1e432cf"), CoClass(typeof(MmsProtocolMm7Class))]
    public interface MmsProtocolMm7
    {
        int LastError { get; }
        string LogFile { get; set; }
        string GetErrorDescription(int numError);
        void Clear();
        void ProviderLoadConfig(string strFile);
        void ProviderSaveConfig(string strFile);
        string ProviderURL { get; set; }
        string ProviderWebAccount { get; set; }
        string ProviderWebPassword { get; set; }
        int ProviderUseSSL { get; set; }
        int ProviderMM7Schema { get; set; }
        int ProviderMM7Variation { get; set; }
        int ProviderMM7Version { get; set; }
        void Send(ref object objMessage);
    }

    [ComImport, Guid("f6574aa9-d8da-4b29-817b-07d99b8e6e8d"), CoClass(typeof(MmsProtocolMm1Class))]
    public interface MmsProtocolMm1
    {
        int LastError { get; }
        string LogFile { get; set; }
        string GetErrorDescription(int numError);
        void Clear();
        string Device { get; set; }
        int GetDeviceCount();
        string GetDevice(int numIndex);
        void EnterPin(string strPin);
        void Connect();
        void Disconnect();
        string ProviderMMSC { get; set; }
        string ProviderAPN { get; set; }
        string ProviderAPNAccount { get; set; }
        string ProviderAPNPassword { get; set; }
        string ProviderWAPGateway { get; set; }
        string ProviderResponse { get; }
        void Send(ref object objMessage);
    }
}
