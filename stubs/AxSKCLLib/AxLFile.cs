// Stand-in for the licence component's ActiveX control, which can't be had here. Like a licence
// server it always refuses: no computer is licensed (CPCheck), no activation code is accepted
// (TCode), and the trial it reports has no days left and has expired. Naming the licence file
// raises StatusChanged, as the real control does when it opens the file at start.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxSKCLLib
{
    public class _ILFileEvents_StatusChangedEvent
    {
        public bool startup;

        public _ILFileEvents_StatusChangedEvent(bool startup)
        {
            this.startup = startup;
        }
    }

    public delegate void _ILFileEvents_StatusChangedEventHandler(object sender, _ILFileEvents_StatusChangedEvent e);

    public class AxLFile : Control, ISupportInitialize
    {
        string lfName;
        readonly int sessionCode = new Random().Next(1000, 9999);

        public event _ILFileEvents_StatusChangedEventHandler StatusChanged;
        public event EventHandler Error;

        public string LFPassword { get; set; }
        public int LFOpenFlags { get; set; }
        public int EZTrial { get; set; }
        public bool UseEZTrigger { get; set; }
        public AxHost.State OcxState { get; set; }

        public string LFName
        {
            get { return lfName; }
            set
            {
                lfName = value;
                if (StatusChanged != null)
                    StatusChanged(this, new _ILFileEvents_StatusChangedEvent(true));
            }
        }

        public int DaysLeft { get { return 0; } }
        public bool IsExpired { get { return true; } }
        public bool IsClockTurnedBack { get { return false; } }
        public int SerialNum { get { return 0; } }
        public int TCSessionCode { get { return sessionCode; } }

        /// <summary>The computer ID: a number made from the machine's name.</summary>
        public int CPCompNo
        {
            get
            {
                int number = 0;
                foreach (char c in Environment.MachineName)
                    number = (number * 31 + c) % 90000;
                return 10000 + number;
            }
        }

        public int CPCheck(int action)
        {
            return 0;
        }

        public int TCode(int regkey1, int regkey2, int session, int compno, ref int tcdata)
        {
            return 0;
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
