// Stand-in for a phone switch (PBX), a device: it plays the SMDR records of a file to the collector.
//   mono PBX.exe tcp <port> <password> <records file>
//     on 127.0.0.1:<port>, for each connection: prints "login:" and waits for "smdr", prints
//     "Password:" and waits for the password, then sends each record followed by CR and drops
//     the connection. The first connection also gets the first record with control characters
//     in it and a short line.
//   mono PBX.exe serial <device> <records file>
//     writes each record followed by LF to the device (one end of a socat pseudo-terminal pair).
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

static class PBX
{
    static void Main(string[] args)
    {
        if (args.Length == 3 && args[0] == "serial") {
            using (FileStream line = new FileStream(args[1], FileMode.Open, FileAccess.Write)) {
                foreach (string record in File.ReadAllLines(args[2])) {
                    byte[] bytes = Encoding.ASCII.GetBytes(record + "\n");
                    line.Write(bytes, 0, bytes.Length);
                    line.Flush();
                }
            }
            return;
        }
        if (args.Length != 4 || args[0] != "tcp") {
            Console.Error.WriteLine("usage: PBX tcp <port> <password> <records file> | PBX serial <device> <records file>");
            Environment.Exit(2);
        }
        TcpListener listener = new TcpListener(IPAddress.Loopback, int.Parse(args[1]));
        listener.Start();
        Console.WriteLine("PBX listening on 127.0.0.1:" + args[1]);
        for (int session = 1; ; session++) {
            using (TcpClient client = listener.AcceptTcpClient()) {
                NetworkStream stream = client.GetStream();
                Send(stream, "login:");
                if (!WaitFor(stream, "smdr"))
                    continue;
                Send(stream, "Password:");
                if (!WaitFor(stream, args[2]))
                    continue;
                string[] records = File.ReadAllLines(args[3]);
                foreach (string record in records)
                    Send(stream, record + "\r");
                if (session == 1 && records.Length > 0)
                    Send(stream, "\a" + records[0].Insert(10, "\x01") + "\t\r12345\r");
                Console.WriteLine("PBX sent {0} records, dropping the connection", records.Length);
                Thread.Sleep(500);
            }
        }
    }

    static void Send(NetworkStream stream, string text)
    {
        byte[] bytes = Encoding.ASCII.GetBytes(text);
        stream.Write(bytes, 0, bytes.Length);
    }

    /// <summary>Reads lines (ended by CR or LF) until one is the expected text; false when the peer closes.</summary>
    static bool WaitFor(NetworkStream stream, string expected)
    {
        StringBuilder line = new StringBuilder();
        int b;
        while ((b = stream.ReadByte()) >= 0) {
            if (b != '\r' && b != '\n') {
                line.Append((char)b);
            }
            else if (line.ToString() == expected) {
                return true;
            }
            else {
                line.Length = 0;
            }
        }
        return false;
    }
}
