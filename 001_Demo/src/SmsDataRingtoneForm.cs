/*
 * Dialog that turns RTTTL text into the hex of a Smart Messaging ringtone. EncodeRingtone reads
 * the name, defaults and notes, and writes the message as a string of '0' and '1' characters
 * through AddBits. It then pads that string to whole octets, packs it into bytes and hands them to
 * SmsDataWapForm.EncodePortUdh. The notes go into their own builder first because the pattern
 * header written ahead of them needs the instruction count. OK stores the hex in
 * strHexRingtoneCoding and closes; a FormatException leaves the dialog open with its message
 * shown.
 */
using System;
using System.Drawing;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Demo
{
    public class SmsDataRingtoneForm : Form
    {
        internal GroupBox GroupBox1;
        internal Label Label1;
        internal TextBox ctlRTTTL;
        internal Label ctlError;
        internal Button ctlOK;
        internal Button ctlCancel;
        public string strHexRingtoneCoding;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        // Tempo instruction codes 0 to 31, in beats per minute
        private static readonly int[] arrTempos = { 25, 28, 31, 35, 40, 45, 50, 56, 63, 70, 80, 90, 100, 112, 125, 140, 160, 180, 200, 225, 250, 285, 320, 355, 400, 450, 500, 565, 635, 715, 800, 900 };
        // Duration codes 0 to 5: full note to 1/32
        private static readonly int[] arrDurations = { 1, 2, 4, 8, 16, 32 };

        public SmsDataRingtoneForm()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            strHexRingtoneCoding = "";
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                if (components != null) 
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.GroupBox1 = new System.Windows.Forms.GroupBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.ctlRTTTL = new System.Windows.Forms.TextBox();
            this.ctlError = new System.Windows.Forms.Label();
            this.ctlOK = new System.Windows.Forms.Button();
            this.ctlCancel = new System.Windows.Forms.Button();
            this.GroupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // GroupBox1
            // 
            this.GroupBox1.Controls.Add(this.Label1);
            this.GroupBox1.Controls.Add(this.ctlRTTTL);
            this.GroupBox1.Location = new System.Drawing.Point(8, 8);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Size = new System.Drawing.Size(408, 124);
            this.GroupBox1.TabIndex = 0;
            this.GroupBox1.TabStop = false;
            this.GroupBox1.Text = "Ringtone";
            // 
            // Label1
            // 
            this.Label1.Location = new System.Drawing.Point(16, 24);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(376, 16);
            this.Label1.TabIndex = 0;
            this.Label1.Text = "&RTTTL (name:defaults:notes):";
            // 
            // ctlRTTTL
            // 
            this.ctlRTTTL.Location = new System.Drawing.Point(16, 44);
            this.ctlRTTTL.Multiline = true;
            this.ctlRTTTL.Name = "ctlRTTTL";
            this.ctlRTTTL.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.ctlRTTTL.Size = new System.Drawing.Size(376, 64);
            this.ctlRTTTL.TabIndex = 1;
            this.ctlRTTTL.Text = "Test:d=4,o=5,b=120:c,e,g,8c6";
            // 
            // ctlError
            // 
            this.ctlError.ForeColor = System.Drawing.Color.Red;
            this.ctlError.Location = new System.Drawing.Point(8, 140);
            this.ctlError.Name = "ctlError";
            this.ctlError.Size = new System.Drawing.Size(244, 32);
            this.ctlError.TabIndex = 3;
            this.ctlError.Text = "";
            // 
            // ctlOK
            // 
            this.ctlOK.Location = new System.Drawing.Point(260, 144);
            this.ctlOK.Name = "ctlOK";
            this.ctlOK.Size = new System.Drawing.Size(72, 24);
            this.ctlOK.TabIndex = 1;
            this.ctlOK.Text = "OK";
            this.ctlOK.Click += new System.EventHandler(this.ctlOK_Click);
            // 
            // ctlCancel
            // 
            this.ctlCancel.Location = new System.Drawing.Point(344, 144);
            this.ctlCancel.Name = "ctlCancel";
            this.ctlCancel.Size = new System.Drawing.Size(72, 24);
            this.ctlCancel.TabIndex = 2;
            this.ctlCancel.Text = "Cancel";
            this.ctlCancel.Click += new System.EventHandler(this.ctlCancel_Click);
            // 
            // SmsDataRingtoneForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(428, 180);
            this.Controls.Add(this.GroupBox1);
            this.Controls.Add(this.ctlOK);
            this.Controls.Add(this.ctlCancel);
            this.Controls.Add(this.ctlError);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Name = "SmsDataRingtoneForm";
            this.Text = "Ringtone";
            this.GroupBox1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion

        // Appends numValue as numCount bits, most significant first
        private static void AddBits(StringBuilder sbBits, int numValue, int numCount)
        {
            // PadLeft never shortens, so a value wider than numCount bits writes extra bits. Every
            // caller here keeps its value within its field width.
            sbBits.Append(Convert.ToString(numValue, 2).PadLeft(numCount, '0'));
        }

        // Hex of a Smart Messaging ringtone (port 5505) from RTTTL text; throws FormatException on
        // RTTTL it can't read.
        internal static string EncodeRingtone(string strRTTTL)
        {
            // Exactly three colon-separated parts are needed, so a name or note list containing
            // ':' is rejected.
            string[] arrParts = strRTTTL.Split(':');
            if (arrParts.Length != 3)
                throw new FormatException("RTTTL needs name:defaults:notes.");
            // Defaults section: d (duration), o (octave), b (beats per minute)
            int numDuration = 4, numOctave = 6, numBeats = 63, numValue;
            // Starting values are d=4, o=6 and b=63 when the defaults part leaves one out. Empty
            // entries are skipped, and a repeated key keeps its last value.
            foreach (string strDefault in arrParts[1].Split(','))
            {
                Match objDefault = Regex.Match(strDefault.Trim().ToLower(), @"^([dob])=(\d+)$");
                if (strDefault.Trim() == "")
                    continue;
                if (!objDefault.Success || !int.TryParse(objDefault.Groups[2].Value, out numValue))
                    throw new FormatException("Unknown default: " + strDefault.Trim());
                if (objDefault.Groups[1].Value == "d") numDuration = numValue; else if (objDefault.Groups[1].Value == "o") numOctave = numValue; else numBeats = numValue;
            }

            // Notes: [duration]note[#][.][octave][.], a scale instruction before each octave change
            StringBuilder sbNotes = new StringBuilder();
            // Starts at 3 for the tempo, style and volume instructions written after the pattern
            // header; each scale and note instruction adds one.
            int numInstructions = 3, numScale = -1;
            foreach (string strNote in arrParts[2].Split(','))
            {
                // 'h' is read as 'b'. A note has up to two duration digits, a note letter or p, an
                // optional '#', and an optional dot before or after a one-digit octave.
                Match objNote = Regex.Match(strNote.Trim().ToLower().Replace('h', 'b'), @"^(\d{0,2})(p|[a-g]#?)(\.?)(\d?)(\.?)$");
                if (!objNote.Success)
                    throw new FormatException("Unknown note: " + strNote.Trim());
                // IndexOf turns durations 1 to 32 into codes 0 to 5 and gives -1 for anything
                // else, such as 3 or 64, which the check below rejects.
                int numNoteDuration = Array.IndexOf(arrDurations, objNote.Groups[1].Value == "" ? numDuration : int.Parse(objNote.Groups[1].Value));
                int numNoteOctave = objNote.Groups[4].Value == "" ? numOctave : int.Parse(objNote.Groups[4].Value);
                // Note values: pause 0, c 1, c# 2 ... b 12
                int numNoteValue = "pc d ef g a b".IndexOf(objNote.Groups[2].Value[0]) + (objNote.Groups[2].Value.EndsWith("#") ? 1 : 0);
                if (numNoteDuration < 0 || numNoteOctave < 4 || numNoteOctave > 7 || numNoteValue > 12)
                    throw new FormatException("Unknown note: " + strNote.Trim());
                // Scale 0 to 3 holds RTTTL octaves 4 to 7 (a4 = 440 Hz)
                if (numNoteValue != 0 && numNoteOctave - 4 != numScale)
                {
                    // numScale starts at -1, so the first sounding note always emits a scale
                    // instruction (id 2 in 3 bits, then 2 bits of scale). Pauses never change the
                    // scale.
                    numScale = numNoteOctave - 4;
                    AddBits(sbNotes, 2, 3);
                    AddBits(sbNotes, numScale, 2);
                    numInstructions++;
                }
                // Note instruction: id, value, duration, specifier (dotted or none)
                AddBits(sbNotes, 1, 3);
                AddBits(sbNotes, numNoteValue, 4);
                AddBits(sbNotes, numNoteDuration, 3);
                AddBits(sbNotes, objNote.Groups[3].Value + objNote.Groups[5].Value == "" ? 0 : 1, 2);
                numInstructions++;
            }
            // The count is written into an 8-bit field of the pattern header, so 255 is the most
            // it can hold.
            if (numInstructions > 255)
                throw new FormatException("Too many notes.");

            // Command part: 2 commands, ring tone programming, sound with basic song type
            StringBuilder sbBits = new StringBuilder();
            AddBits(sbBits, 0x02, 8);
            AddBits(sbBits, 0x25, 7);
            AddBits(sbBits, 0, 1);
            AddBits(sbBits, 0x1D, 7);
            AddBits(sbBits, 1, 3);
            // Song title: length (at most 15) and ISO-8859-1 characters
            byte[] arrTitle = Encoding.GetEncoding("iso-8859-1").GetBytes(arrParts[0].Trim());
            // The title length field is 4 bits, so a longer name keeps only its first 15 bytes.
            int numTitle = Math.Min(arrTitle.Length, 15);
            AddBits(sbBits, numTitle, 4);
            for (int i = 0; i < numTitle; i++)
                AddBits(sbBits, arrTitle[i], 8);
            // One pattern: header (A-part, no loop, instruction count), then tempo (nearest code),
            // style natural, volume 7 and the notes
            AddBits(sbBits, 1, 8);
            AddBits(sbBits, 0, 9);
            // With the default text Test:d=4,o=5,b=120:c,e,g,8c6 this is 9: the 3 fixed
            // instructions, 4 notes, and scale instructions before c (octave 5) and 8c6 (octave
            // 6).
            AddBits(sbBits, numInstructions, 8);
            // Picks the nearest tempo code by absolute difference, and strict < keeps the lower
            // code on a tie. For example, b=120 lies 8 from 112 and 5 from 125, so it gets code
            // 14; the starting b=63 matches code 8 exactly.
            int numTempo = 0;
            for (int i = 1; i < arrTempos.Length; i++)
                if (Math.Abs(arrTempos[i] - numBeats) < Math.Abs(arrTempos[numTempo] - numBeats))
                    numTempo = i;
            AddBits(sbBits, 4, 3);
            AddBits(sbBits, numTempo, 5);
            AddBits(sbBits, 3, 3);
            AddBits(sbBits, 0, 2);
            AddBits(sbBits, 5, 3);
            AddBits(sbBits, 7, 4);
            sbBits.Append(sbNotes);
            // Filler to the octet, then the command end
            sbBits.Append('0', (8 - sbBits.Length % 8) % 8);
            AddBits(sbBits, 0, 8);

            byte[] arrData = new byte[sbBits.Length / 8];
            for (int i = 0; i < arrData.Length; i++)
                arrData[i] = Convert.ToByte(sbBits.ToString(i * 8, 8), 2);
            // 0x1581 is 5505, passed for both ports.
            return SmsDataWapForm.EncodePortUdh(0x1581, 0x1581, arrData);
        }

        private void ctlOK_Click(object sender, System.EventArgs e)
        {
            try
            {
                strHexRingtoneCoding = EncodeRingtone(ctlRTTTL.Text);
            }
            catch (FormatException ex)
            {
                // The dialog stays open and shows what it could not read
                ctlError.Text = ex.Message;
                // None keeps the modal dialog open; only FormatException is caught here.
                DialogResult = DialogResult.None;
                return;
            }
            ctlError.Text = "";
            DialogResult = DialogResult.OK;
            this.Close();
        }

        private void ctlCancel_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            this.Close();
        }
    }
}
