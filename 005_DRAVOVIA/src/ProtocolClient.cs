using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

/// <summary>
/// TCP client of the local Logon program. Messages are single text lines (UTF-8, ended by a line
/// feed) both ways; each line received is handed to the handlers as a ReceivedMessage.
/// </summary>
internal sealed class ProtocolClient
{
    internal delegate void ReceivedDataEventHandler(object sender, ReceivedMessage message);

    private readonly IPAddress address;
    private readonly int port;
    private readonly bool debug;
    private readonly bool ideLogging;
    private readonly object sendLock = new object();
    private ReceivedDataEventHandler receivedData;
    private TcpClient tcpClient;
    private StreamWriter writer;
    private Thread readThread;
    private Exception lastException;

    internal ProtocolClient(IPAddress address, int port, bool debug, bool ideLogging)
    {
        this.address = address;
        this.port = port;
        this.debug = debug;
        this.ideLogging = ideLogging;
    }

    internal void AddReceivedDataHandler(ReceivedDataEventHandler handler)
    {
        this.receivedData = (ReceivedDataEventHandler)Delegate.Combine(this.receivedData, handler);
    }

    internal bool IsConnected()
    {
        return this.tcpClient != null && this.tcpClient.Connected;
    }

    internal bool Open()
    {
        try
        {
            this.tcpClient = new TcpClient();
            this.tcpClient.Connect(this.address, this.port);
            NetworkStream stream = this.tcpClient.GetStream();
            this.writer = new StreamWriter(stream, new UTF8Encoding(false));
            this.writer.NewLine = "\n";
            this.writer.AutoFlush = true;
            StreamReader reader = new StreamReader(stream, new UTF8Encoding(false));
            this.readThread = new Thread(delegate () { this.ReadLoop(reader); });
            this.readThread.IsBackground = true;
            this.readThread.Start();
            return true;
        }
        catch (Exception ex)
        {
            this.lastException = ex;
            return false;
        }
    }

    private void ReadLoop(StreamReader reader)
    {
        Log.TraceEntry("ProtocolClient.ReadLoop");
        try
        {
            string line;
            while ((line = reader.ReadLine()) != null)
            {
                if (this.debug || this.ideLogging)
                {
                    Log.LogInfo("IN <= " + line);
                }
                ReceivedDataEventHandler handler = this.receivedData;
                if (handler != null && line.Trim().Length > 0)
                {
                    handler(this, new ReceivedMessage(line));
                }
            }
        }
        catch (Exception ex)
        {
            this.lastException = ex;
        }
    }

    internal bool Send(string message)
    {
        Log.TraceEntry("ProtocolClient.Send");
        try
        {
            lock (this.sendLock)
            {
                if (this.debug || this.ideLogging)
                {
                    Log.LogInfo("OUT => " + message);
                }
                this.writer.WriteLine(message);
            }
            return true;
        }
        catch (Exception ex)
        {
            this.lastException = ex;
            return false;
        }
    }

    internal void Close()
    {
        if (this.tcpClient != null)
        {
            this.tcpClient.Close();
            this.tcpClient = null;
        }
    }

    internal bool HasError()
    {
        return this.lastException != null;
    }

    /// <summary>Returns the last error and clears it.</summary>
    internal Exception TakeException()
    {
        Exception ex = this.lastException;
        this.lastException = null;
        return ex;
    }
}

/// <summary>One line received from the Logon program: its name is the first word.</summary>
internal sealed class ReceivedMessage
{
    private readonly string text;

    internal ReceivedMessage(string text)
    {
        this.text = text.Trim();
    }

    internal string GetMessageName()
    {
        int space = this.text.IndexOf(' ');
        return space < 0 ? this.text : this.text.Substring(0, space);
    }

    internal string GetText()
    {
        return this.text;
    }
}
