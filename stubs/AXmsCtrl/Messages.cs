// Stand-in for the toolkit control: the message, status and constant objects.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace AXmsCtrl
{
    public class SmsMessageClass : SmsMessage
    {
        public string Data { get; set; }
        public int Format { get; set; }
        public string Recipient { get; set; }
        public string Sender { get; set; }
        public int RequestDeliveryStatus { get; set; }
        public string Time { get; set; }

        public SmsMessageClass()
        {
            Clear();
        }

        public void Clear()
        {
            Data = "";
            Format = SmsConstantsClass.TEXT;
            Recipient = "";
            Sender = "";
            RequestDeliveryStatus = 0;
            Time = "";
        }
    }

    public class SmsDeliveryStatusClass : SmsDeliveryStatus
    {
        public int IsCompleted { get; set; }
        public int Status { get; set; }
        public string StatusDescription { get; set; }
        public string StatusCompletedTime { get; set; }
    }

    public class SmsConstantsClass : SmsConstants
    {
        internal const int TEXT = 0, TEXT_FLASH = 1, TEXT_MULTIPART = 2, UNICODE = 3, UNICODE_FLASH = 4,
            UNICODE_MULTIPART = 5, DATA = 6, DATA_UDH = 7;
        internal const int SMPPMODE_TRANSCEIVER = 0, SMPPMODE_TRANSMITTER = 1, SMPPMODE_RECEIVER = 2;

        public int asMESSAGEFORMAT_TEXT { get { return TEXT; } }
        public int asMESSAGEFORMAT_TEXT_FLASH { get { return TEXT_FLASH; } }
        public int asMESSAGEFORMAT_TEXT_MULTIPART { get { return TEXT_MULTIPART; } }
        public int asMESSAGEFORMAT_UNICODE { get { return UNICODE; } }
        public int asMESSAGEFORMAT_UNICODE_FLASH { get { return UNICODE_FLASH; } }
        public int asMESSAGEFORMAT_UNICODE_MULTIPART { get { return UNICODE_MULTIPART; } }
        public int asMESSAGEFORMAT_DATA { get { return DATA; } }
        public int asMESSAGEFORMAT_DATA_UDH { get { return DATA_UDH; } }
        public int asSMPPMODE_TRANSMITTER { get { return SMPPMODE_TRANSMITTER; } }
        public int asSMPPMODE_RECEIVER { get { return SMPPMODE_RECEIVER; } }

        internal static bool IsUnicode(int numFormat)
        {
            return numFormat == UNICODE || numFormat == UNICODE_FLASH || numFormat == UNICODE_MULTIPART;
        }

        internal static bool IsFlash(int numFormat)
        {
            return numFormat == TEXT_FLASH || numFormat == UNICODE_FLASH;
        }

        internal static bool IsMultipart(int numFormat)
        {
            return numFormat == TEXT_MULTIPART || numFormat == UNICODE_MULTIPART;
        }

        internal static bool IsData(int numFormat)
        {
            return numFormat == DATA || numFormat == DATA_UDH;
        }
    }

    public class MmsConstantsClass : MmsConstants
    {
        internal const int RECIPIENT_TO = 1;

        public int asMMS_RECIPIENT_TO { get { return RECIPIENT_TO; } }
    }

    public class PagerMessageClass : PagerMessage
    {
        public string Recipient { get; set; }
        public string Data { get; set; }

        public PagerMessageClass()
        {
            Clear();
        }

        public void Clear()
        {
            Recipient = "";
            Data = "";
        }
    }

    public class MmsSlideClass : MmsSlide
    {
        /// <summary>The slide's texts, in the order added.</summary>
        internal readonly List<string> lstTexts = new List<string>();
        /// <summary>The slide's attachment files, with a content type when one was given.</summary>
        internal readonly List<KeyValuePair<string, string>> lstAttachments = new List<KeyValuePair<string, string>>();

        public void Clear()
        {
            lstTexts.Clear();
            lstAttachments.Clear();
        }

        public void AddText(string strText)
        {
            lstTexts.Add(strText ?? "");
        }

        /// <summary>An empty file name adds nothing; a missing file makes the Send fail.</summary>
        public void AddAttachment(string strFile, [Optional] ref object vContentType)
        {
            if (string.IsNullOrEmpty(strFile))
                return;
            string strType = vContentType as string;
            lstAttachments.Add(new KeyValuePair<string, string>(strFile, string.IsNullOrEmpty(strType) ? null : strType));
        }
    }

    public class MmsMessageClass : MmsMessage
    {
        internal readonly List<KeyValuePair<string, int>> lstRecipients = new List<KeyValuePair<string, int>>();
        internal readonly List<MmsSlideClass> lstSlides = new List<MmsSlideClass>();

        public string From { get; set; }
        public string Subject { get; set; }

        public MmsMessageClass()
        {
            Clear();
        }

        public void Clear()
        {
            lstRecipients.Clear();
            lstSlides.Clear();
            From = "";
            Subject = "";
        }

        /// <summary>An empty recipient adds nothing, so the Send has no recipient to go to.</summary>
        public void AddRecipient(string strRecipient, int numType)
        {
            if (!string.IsNullOrEmpty(strRecipient))
                lstRecipients.Add(new KeyValuePair<string, int>(strRecipient, numType));
        }

        public void AddSlide(ref object objSlide)
        {
            MmsSlideClass objSource = objSlide as MmsSlideClass;
            if (objSource == null)
                return;
            MmsSlideClass objCopy = new MmsSlideClass();
            objCopy.lstTexts.AddRange(objSource.lstTexts);
            objCopy.lstAttachments.AddRange(objSource.lstAttachments);
            lstSlides.Add(objCopy);
        }
    }
}
