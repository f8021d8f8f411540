// Stand-in for the telnet ActiveX control, which can't be had here: a real TCP connection to
// RemoteHost:RemotePort. Setting Connected to true connects; what the peer sends comes as DataIn
// text, and the events are raised on the thread that connected (the form's, which pumps them).
// Telnet option requests from the peer are refused and never reach DataIn.
using System;
using System.ComponentModel;
using System.IO;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace AxTELNETLib
{
    public class _ITelnetEvents_DataInEvent
    {
        public string text;

        public _ITelnetEvents_DataInEvent(string text)
        {
            this.text = text;
        }
    }

    public class _ITelnetEvents_ConnectedEvent { }
    public class _ITelnetEvents_DisconnectedEvent { }
    public class _ITelnetEvents_ErrorEvent { }

    public delegate void _ITelnetEvents_DataInEventHandler(object sender, _ITelnetEvents_DataInEvent e);
    public delegate void _ITelnetEvents_ConnectedEventHandler(object sender, _ITelnetEvents_ConnectedEvent e);
    public delegate void _ITelnetEvents_DisconnectedEventHandler(object sender, _ITelnetEvents_DisconnectedEvent e);
    public delegate void _ITelnetEvents_ErrorEventHandler(object sender, _ITelnetEvents_ErrorEvent e);

    public class AxTelnet : Control, ISupportInitialize
    {
        const byte IAC = 255, DONT = 254, DO = 253, WONT = 252, WILL = 251, SB = 250, SE = 240;
        static readonly Encoding Latin1 = Encoding.GetEncoding("iso-8859-1");
        TcpClient client;
        SynchronizationContext events;

        public event _ITelnetEvents_DataInEventHandler DataIn;
        public event _ITelnetEvents_ConnectedEventHandler ConnectedEvent;
        public event _ITelnetEvents_DisconnectedEventHandler Disconnected;
        public event _ITelnetEvents_ErrorEventHandler Error;

        public string RemoteHost { get; set; }
        public int RemotePort { get; set; }
        public AxHost.State OcxState { get; set; }

        public bool Connected
        {
            get { return client != null && client.Connected; }
            set
            {
                if (!value) {
                    Disconnect();
                    return;
                }
                events = SynchronizationContext.Current ?? new SynchronizationContext();
                TcpClient connecting = new TcpClient();
                client = connecting;
                new Thread(() => Run(connecting)) { IsBackground = true }.Start();
            }
        }

        public void Send(string text)
        {
            byte[] bytes = Latin1.GetBytes(text);
            client.GetStream().Write(bytes, 0, bytes.Length);
        }

        public void Disconnect()
        {
            if (client != null)
                client.Close();
        }

        void Raise(Action raise)
        {
            events.Post(delegate { raise(); }, null);
        }

        void Run(TcpClient connecting)
        {
            try {
                connecting.Connect(RemoteHost, RemotePort);
            }
            catch (SocketException) {
                Raise(() => { if (Error != null) Error(this, new _ITelnetEvents_ErrorEvent()); });
                return;
            }
            Raise(() => { if (ConnectedEvent != null) ConnectedEvent(this, new _ITelnetEvents_ConnectedEvent()); });
            try {
                NetworkStream stream = connecting.GetStream();
                byte[] buffer = new byte[4096];
                int read;
                while ((read = stream.Read(buffer, 0, buffer.Length)) > 0) {
                    string text = Latin1.GetString(Negotiate(stream, buffer, read));
                    if (text.Length > 0)
                        Raise(() => { if (DataIn != null) DataIn(this, new _ITelnetEvents_DataInEvent(text)); });
                }
            }
            catch (IOException) {
            }
            catch (ObjectDisposedException) {
            }
            connecting.Close();
            Raise(() => { if (Disconnected != null) Disconnected(this, new _ITelnetEvents_DisconnectedEvent()); });
        }

        /// <summary>Answers DO with WONT and WILL with DONT, skips subnegotiation, and returns the data bytes.</summary>
        static byte[] Negotiate(NetworkStream stream, byte[] buffer, int count)
        {
            MemoryStream data = new MemoryStream();
            for (int i = 0; i < count; i++) {
                if (buffer[i] != IAC || i + 1 >= count) {
                    data.WriteByte(buffer[i]);
                    continue;
                }
                byte command = buffer[++i];
                if (command == IAC) {
                    data.WriteByte(IAC);
                }
                else if ((command == DO || command == WILL) && i + 1 < count) {
                    stream.Write(new byte[] { IAC, command == DO ? WONT : DONT, buffer[++i] }, 0, 3);
                }
                else if (command == DONT || command == WONT) {
                    i++;
                }
                else if (command == SB) {
                    while (i + 1 < count && !(buffer[i] == IAC && buffer[i + 1] == SE))
                        i++;
                    i++;
                }
            }
            return data.ToArray();
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
