/*
 * Provides the I/O helpers behind a socket program: FileUploader reads a file in chunks and labels
 * where each chunk sits, Log appends text lines, StructuredFile copies structs to and from a
 * stream byte for byte, Tcp holds one client connection and cuts its incoming bytes into frames,
 * and Udp receives multicast datagrams. In Tcp, Connect starts an asynchronous read into a shared
 * 2048-byte buffer. ReadCallback cuts complete frames from the front of that buffer, raises
 * NotifyRecving for each one, moves the leftover bytes to index 0 and starts the next read. A
 * timer probes the link every 500 ms and disconnects when the probe fails.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace Item
{
    /// <summary>
    /// ファイルをパケットサイズごとに読み出して送信するためのクラスです。
    /// ファイルのOpenはコンストラクタで行います。
    /// </summary>
    public class FileUploader : IDisposable
    {
        /// <summary>
        /// Opened by the constructor and set to null by Dispose; Read checks it for null and
        /// returns false afterwards.
        /// </summary>
        private Stream _stream;

        public FileUploader(string filename)
        {
            // Throws if the file does not exist, so a FileUploader never holds an unopened stream.
            _stream = new FileStream(filename, FileMode.Open);
            // Callers change PacketSize before reading; Select compares positions against it.
            this.PacketSize = 1024;
            this.Offset = 0;
        }

        public string Select
        {
            get
            {
                // The checks run in order, so a file no larger than one packet is always "NC",
                // even at its end. With a 3000-byte file and PacketSize 1024, reads of 1024 bytes
                // give "CS" at 1024, "CM" at 2048 and "CE" at 3000.
                if (_stream.Length <= this.PacketSize)
                    return "NC";
                else if (_stream.Position == _stream.Length)
                    return "CE";
                else if (_stream.Position == this.PacketSize)
                    return "CS";
                else
                    return "CM";
            }
        }
        /// <summary>
        /// Holds the stream position where the most recent Read started, so it is the file offset
        /// of the chunk just returned.
        /// </summary>
        public long Offset { get; private set; }
        /// <summary>
        /// Setting this seeks the file, which changes both the next chunk and what Select reports.
        /// </summary>
        public long Position { get { return _stream.Position; } set { _stream.Position = value; } }
        public string Type { get; set; }
        public bool ErrorTest { get; set; }
        public int PacketSize { get; set; }

        /// <summary>
        /// On entry length is the number of bytes wanted; on return it is the number read. The
        /// array always has the requested size, so a short last chunk leaves zero bytes at its end
        /// and callers must use length. Returns false with a null buffer at end of file, on any
        /// exception, and after Dispose.
        /// </summary>
        public bool Read(out byte[] buff, ref int length)
        {
            if (_stream != null)
            {
                try
                {
                    // Recorded before reading so that Offset marks the start of this chunk, not
                    // its end.
                    this.Offset = _stream.Position;
                    buff = new byte[length];
                    length = _stream.Read(buff, 0, length);
                    if (length > 0)
                        return true;
                }
                catch { }
            }
            // Reached at end of file (Read returned 0), after a caught exception, or when the
            // stream is already gone.
            buff = null;
            length = 0;
            return false;
        }

        /// <summary>
        /// A second call does nothing because the field is null by then.
        /// </summary>
        public void Dispose()
        {
            if (_stream != null)
            {
                _stream.Close();
                _stream.Dispose();
                _stream = null;
            }
        }
    }

    /// <summary>
    /// Logを出力するクラスです。
    /// 書き込みはスレッドセーフにしています。
    /// </summary>
    public class Log
    {
        /// <summary>
        /// The lock belongs to the instance, so it only orders writes made through the same Log
        /// object.
        /// </summary>
        private object filelocker = new object();

        public Log()
        {
            // A relative path, resolved against the current directory; if the log folder is
            // missing the writer throws, the catch swallows it, and the line is lost without
            // notice.
            this.LogFileName = @"log\macaddr.log";
        }

        public string LogFileName { get; set; }

        /// <summary>
        /// Opens, appends and closes the file for every line, so each line is flushed and the file
        /// is not held open between calls. Write errors are swallowed.
        /// </summary>
        public void OutputLog(string txt)
        {
            // ロックオブジェクトでロックを取る。
            lock (filelocker)
            {
                try
                {
                    // 追加一行書き込み
                    using (StreamWriter sw = new StreamWriter(this.LogFileName, true, Encoding.UTF8))
                    {
                        sw.WriteLine(txt);
                    }
                }
                catch { }
            }
        }
    }

    /// <summary>
    /// 構造体をファイルに読み書きするクラスです。
    /// </summary>
    public class StructuredFile : IDisposable
    {
        /// <summary>
        /// Null until one of the Open overloads runs; Read and Write use it without a null check.
        /// </summary>
        private Stream stream;

        public StructuredFile()
        {
        }

        /// <summary>
        /// Reads 0 and ignores writes while no stream is open.
        /// </summary>
        public long Position
        {
            get
            {
                if (stream == null)
                    return 0;
                return stream.Position;
            }
            set
            {
                if (stream != null)
                    stream.Position = value;
            }
        }

        /// <summary>
        /// Opens an in-memory stream whose contents are lost on Close.
        /// </summary>
        public void Open()
        {
            this.Close();
            stream = new MemoryStream();
        }

        public void Open(string path, FileMode mode)
        {
            // Closes any earlier stream first, so reopening releases the previous file.
            this.Close();
            stream = new FileStream(path, mode);
        }

        public void Close()
        {
            if (stream != null)
            {
                stream.Close();
                stream = null;
            }
        }

        /// <summary>
        /// 構造体内容を読み取る
        /// </summary>
        /// <typeparam name="T">構造体の型</typeparam>
        /// <param name="buff">読み取る構造体</param>
        /// <returns>読み取ったバイト数</returns>
        public int Read<T>(out T buff) where T : struct
        {
            // Marshal.SizeOf gives the unmanaged layout size, which is the number of bytes read
            // and written per struct, not the managed size.
            int len = Marshal.SizeOf(typeof(T));
            IntPtr ptr = IntPtr.Zero;

            try
            {
                // Unmanaged memory is used only as a staging area between the byte array and the
                // struct; the finally block frees it even when Read or the conversion throws.
                ptr = Marshal.AllocHGlobal(len);

                byte[] byteInfo = new byte[len];

                // len now holds the bytes actually read. A return value below
                // Marshal.SizeOf(typeof(T)) is how a caller detects a partial struct.
                len = stream.Read(byteInfo, 0, len);

                if (len > 0)
                {
                    // バイト配列からポインタに変換
                    // The whole zeroed array is copied, so fields past a short read are zero.
                    Marshal.Copy(byteInfo, 0, ptr, byteInfo.Length);

                    // 戻り値に変換
                    buff = (T)Marshal.PtrToStructure(ptr, typeof(T));

                    return len;
                }
                // Nothing was read (end of stream), so the caller gets a default struct and a
                // count of 0.
                buff = new T();
                return 0;
            }
            finally
            {
                if (ptr != IntPtr.Zero)
                    Marshal.FreeHGlobal(ptr);
            }
        }

        /// <summary>
        /// Raw byte access on the same stream, for data that is not stored as a struct.
        /// </summary>
        public int Read(byte[] buff, int offset, int size)
        {
            return stream.Read(buff, offset, size);
        }

        /// <summary>
        /// 構造体内容を書き込み
        /// </summary>
        /// <typeparam name="T">構造体の型</typeparam>
        /// <param name="buff">書き込む構造体</param>
        public void Write<T>(T buff) where T : struct
        {
            // Writes exactly the unmanaged layout of T, which is the byte form that Read<T> reads
            // back.
            int len = Marshal.SizeOf(typeof(T));
            byte[] byteInfo = new byte[len];
            IntPtr ptr = IntPtr.Zero;

            try
            {
                // StructureToPtr is called with fDeleteOld false because the memory is freshly
                // allocated and holds no earlier structure to release.
                ptr = Marshal.AllocHGlobal(len);

                // 構造体からポインタへ
                Marshal.StructureToPtr(buff, ptr, false);

                // ポインタからバイト配列へ 
                Marshal.Copy(ptr, byteInfo, 0, len);

                stream.Write(byteInfo, 0, len);
            }
            finally
            {
                if (ptr != IntPtr.Zero)
                    Marshal.FreeHGlobal(ptr);
            }
        }

        /// <summary>
        /// Raw byte write on the same stream, moving the same position the struct methods use.
        /// </summary>
        public void Write(byte[] buff, int offset, int size)
        {
            stream.Write(buff, offset, size);
        }

        public void Dispose()
        {
            this.Close();
        }

    }

    /// <summary>
    /// Tcpの標準クラスです。
    /// イベントはスレッドセーフにしています。
    /// </summary>
    public abstract class Tcp : IDisposable
    {
        /// <summary>
        /// ReadCallback compares the three bytes after the command word with Ack and Nak to pick
        /// CR-terminated framing.
        /// </summary>
        public const string Ack = "ACK";
        public const string Nak = "NAK";
        /// <summary>
        /// Each subclass supplies the command word. Frames that start with it and a space are
        /// framed as ACK/NAK or length-prefixed; all other frames end at CR.
        /// </summary>
        public abstract string ExportCommand { get; }
        /// <summary>
        /// Bytes 0 to totallength-1 are received data not yet handed out. Its 2048-byte size is the
        /// largest frame that can be assembled.
        /// </summary>
        private byte[] buff = new byte[2048];
        /// <summary>
        /// Connect, Disconnect, Send and CheckAlive take this lock around the client; Dispose does
        /// not.
        /// </summary>
        private object clientlock = new object();
        private TcpClient client;
        private Timer timer;
        /// <summary>
        /// Number of unconsumed bytes kept at the start of buff between callbacks.
        /// </summary>
        private int totallength;

        /// <summary>
        /// Each handler starts with an empty lambda, so it is never null and is invoked without a
        /// check.
        /// </summary>
        private event ConnectEvent connectHandler = (IPAddress a, int p) => { };   // Event action Notify for Connected
        private event ConnectEvent disconnectHandler = (IPAddress a, int p) => { };   // Event action Notify for DisConnected
        private event RecvEvent recvHandler = (byte[] d, int l) => { };    // Event action Notify receive
        private event ErrorEvent sendingHandler = (string d, string l) => { };  // Event action Notify sending
        private event ErrorEvent errorHandler = (string m, string s) => { };   // Event action Notify error

        /// <summary>
        /// イベント
        /// </summary>
        public event ConnectEvent NotifyConnect { add { connectHandler += value; } remove { connectHandler -= value; } }
        public event ConnectEvent NotifyDisconnect { add { disconnectHandler += value; } remove { disconnectHandler -= value; } }
        public event RecvEvent NotifyRecving { add { recvHandler += value; } remove { recvHandler -= value; } }   // Receiving from device
        public event ErrorEvent NotifySending { add { sendingHandler += value; } remove { sendingHandler -= value; } }  // Device to send information
        public event ErrorEvent NotifyError { add { errorHandler += value; } remove { errorHandler -= value; } }     // System error
        public delegate void ConnectEvent(IPAddress a, int p);
        public delegate void RecvEvent(byte[] d, int l);
        /// <summary>
        /// ErrorEvent carries a message and a stack trace for errors, but the sent text and an
        /// empty string for NotifySending.
        /// </summary>
        public delegate void ErrorEvent(string m, string s);

        public Tcp()
        {
            // Created without a due time, so CheckAlive does not run until Connect starts the
            // timer.
            this.timer = new Timer(this.CheckAlive);
        }

        /// <summary>
        /// デバイスと接続をします
        /// </summary>
        /// <param name="address">IPアドレス</param>
        /// <param name="portno">ポート番号</param>
        public void Connect(string address, string portno)
        {
            // Does nothing when a client already exists. The TcpClient constructor connects
            // synchronously and throws on failure; a non-numeric port throws FormatException.
            lock (clientlock)
            {
                if (this.client == null)
                {
                    this.client = new TcpClient(address.Trim(), Convert.ToInt32(portno.Trim()));

                    IPEndPoint ep = this.client.Client.RemoteEndPoint as IPEndPoint;
                    // The handler runs while clientlock is held, so a Send from another thread
                    // waits until it returns.
                    connectHandler(ep.Address, ep.Port);

                    // These 100 ms limits bound the synchronous writes in Send and CheckAlive.
                    this.client.ReceiveTimeout = 100;
                    this.client.SendTimeout = 100;
                    // Bytes kept from an earlier connection are dropped.
                    this.totallength = 0;
                    // The client goes in as the callback state, so each callback works on the
                    // connection its read was started on.
                    this.client.GetStream().BeginRead(buff, 0, buff.Length, new AsyncCallback(ReadCallback), this.client);
                    // The first probe runs 500 ms after connecting and then every 500 ms.
                    timer.Change(500, 500);
                }
            }
        }

        /// <summary>
        /// 接続を切断
        /// </summary>
        public void Disconnect()
        {
            lock (clientlock)
            {
                if (this.client != null)
                {
                    // The timer is stopped first so that CheckAlive does not probe a client that
                    // is being closed.
                    timer.Change(Timeout.Infinite, Timeout.Infinite);
                    try
                    {
                        // The endpoint is taken before Close so that the disconnect event can
                        // still report it.
                        IPEndPoint ep = this.client.Client.RemoteEndPoint as IPEndPoint;
                        this.client.Close();
                        this.client = null;

                        disconnectHandler(ep.Address, ep.Port);
                    }
                    catch (Exception ex)
                    {
                        errorHandler(ex.Message, ex.StackTrace);
                    }
                }
            }
        }

        /// <summary>
        /// デバイスに文字列を送信します
        /// </summary>
        /// <param name="s">送信する文字列</param>
        public void Send(string s)
        {
            // Text is sent as UTF-8. sendingHandler fires only when the write did not throw,
            // because exceptions leave this method.
            byte[] bData = System.Text.Encoding.UTF8.GetBytes(s);
            Send(bData, bData.Length);
            this.sendingHandler(s, string.Empty);
        }

        public void Send(byte[] data, int length)
        {
            lock (clientlock)
            {
                if (this.client != null)
                {
                    this.client.GetStream().Write(data, 0, length);
                }
                else
                {
                    // Callers must Connect first; write errors from the stream also reach the
                    // caller.
                    throw new Exception("not connected");
                }
            }
        }

        /// <summary>
        /// Closes without taking the lock or raising NotifyDisconnect.
        /// </summary>
        public void Dispose()
        {
            if (this.client != null)
            {
                this.client.Close();
                this.client = null;
            }

            if (this.timer != null)
            {
                this.timer.Dispose();
                this.timer = null;
            }
        }

        /// <summary>
        /// Runs on a timer thread. A zero-byte write is the probe; on success it returns. A failed
        /// write, a missing client or a closed client falls through to Disconnect, which does
        /// nothing when the client is already null.
        /// </summary>
        private void CheckAlive(Object state)
        {
            lock (clientlock)
            {
                if (this.client != null && this.client.Connected)
                {
                    byte[] data = new byte[0];
                    try
                    {
                        this.client.GetStream().Write(data, 0, 0);
                        return;
                    }
                    catch (Exception ex)
                    {
                        errorHandler(ex.Message, ex.StackTrace);
                    }
                }

            }

            this.Disconnect();
        }

        /// <summary>
        /// Reads the comma fields "a,b,n,&lt;n bytes&gt;&lt;terminator&gt;" and returns the whole
        /// frame length, or -1 while fewer bytes have arrived. For example, "A,B,5,xxxxx\r" gives
        /// 1+1+1+1+1+1+5+1 = 12. It throws FormatException if the third field is not a number, and
        /// IndexOutOfRangeException if there are fewer than three fields.
        /// </summary>
        private int GetBinaryLength(byte[] buff, int length)
        {
            int ret = -1;
            string str = Encoding.UTF8.GetString(buff, 0, length);

            string[] token = str.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
            int szdatalen = Convert.ToInt32(token[2]);
            // Field lengths are counted in decoded characters, so they match byte counts only when
            // the header fields are single-byte characters.
            int thislength = token[0].Length + 1 + token[1].Length + 1 + token[2].Length + 1 + szdatalen + 1;
            if (length >= thislength)
            {
                ret = thislength;
            }
            return ret;
        }
        /// <summary>
        /// The loop takes frames from the front of buff until none is complete. With at most 5
        /// bytes, or no space after a non-empty word, crPos stays -1 and the bytes wait for more
        /// data. For the command word, a 3-byte ACK/NAK after the space means the frame ends at the
        /// first CR; otherwise, once more than 35 bytes are held, the comma header gives the
        /// length. Any other word ends at the first CR.
        /// </summary>
        private void ReadCallback(IAsyncResult ar)
        {
            TcpClient client = (TcpClient)ar.AsyncState;
            try
            {
                NetworkStream ns = client.GetStream();
                int read = ns.EndRead(ar);
                // Zero bytes means the peer has closed the connection.
                if (read == 0)
                {
                    this.Disconnect();
                    return;
                }
                int len = read + this.totallength;

                while (len > 0)
                {
                    int crPos = -1;

                    if (len > 5)
                    {
                        StringBuilder sb = new StringBuilder();
                        int spPos = Array.FindIndex(buff, 0, len, c => c == 32);

                        if (spPos > 0)
                        {
                            // Each byte becomes one char, so the command word is compared byte for
                            // byte as single-byte text.
                            byte[] datastr1 = buff.Take(spPos).ToArray();
                            Array.ForEach(datastr1, c => sb.Append(System.Convert.ToChar(c)));
                            if (sb.ToString() == this.ExportCommand)
                            {
                                if (len >= 13)
                                {
                                    //受信データでヘッダからACKまでの領域を読み込む
                                    sb.Clear();
                                    byte[] datastr2 = buff.Skip(spPos + 1).Take(3).ToArray();
                                    Array.ForEach(datastr2, c => sb.Append(System.Convert.ToChar(c)));

                                    //ACK、NAKのときは改行を探す
                                    if (sb.ToString() == Nak || sb.ToString() == Ack)
                                    {
                                        // The CR is searched for from index 0, so the frame ends
                                        // at the first CR in the buffer.
                                        crPos = Array.FindIndex(buff, 0, len, b => b == 13);
                                    }
                                }

                                // Length-prefixed frames are not measured until more than 35 bytes
                                // are buffered.
                                if (crPos == -1 && len > 35)
                                {
                                    //相手から送られて来た長さ以下のデータの場合、戻る様にする対応
                                    //受信データをカンマで分割して長さによって指定する領域を読み込む
                                    //長さを指定する領域から指定された長さを読み込む
                                    //GetBinaryLength(byte[] buff, int length) = 終了文字列位置を返す
                                    try
                                    {
                                        // The catch is kept inside the loop so a bad or missing
                                        // length field is reported and the buffered bytes are
                                        // dropped (len = 0) without ending the read chain.
                                        crPos = GetBinaryLength(buff, len);
                                    }
                                    catch (Exception ex) when (ex is FormatException || ex is IndexOutOfRangeException)
                                    {
                                        errorHandler(ex.Message, ex.StackTrace);
                                        crPos = -1;
                                        len = 0;
                                    }
                                }
                            }
                            else
                            {
                                crPos = Array.FindIndex(buff, 0, len, b => b == 13);
                            }
                        }
                    }

                    // The frame is incomplete; its bytes stay in buff and the next read appends to
                    // them.
                    if (crPos == -1)
                        break;

                    if (crPos >= 0)
                    {
                        // crPosにはコマンド終了文字列位置：終了文字列＋１を渡す
                        recvHandler(buff, crPos + 1);

                        // recvHandler receives the shared buffer, so a handler must copy the frame
                        // before returning. Example: with len 20 and CR at 7, 8 bytes are handed
                        // out, the other 12 move to index 0, and the loop runs again with len 12.
                        if (crPos + 1 < len)
                        {
                            len -= (crPos + 1);
                            // buff[crPos + 1]からsourceをコピーしてbuff[0]に置く
                            // len-(crPos + 1)はコピーする長さ
                            Array.Copy(buff, crPos + 1, buff, 0, len);
                        }
                        else
                        {
                            len = 0;
                        }
                    }
                }

                // A full buffer with no complete frame in it is reported and dropped, as a bad length
                // field is, so that the next read has room.
                if (len == buff.Length)
                {
                    // Without this drop, a full buffer would leave the next BeginRead a
                    // zero-length space.
                    errorHandler("no complete frame in a full receive buffer", string.Empty);
                    len = 0;
                }

                this.totallength = len;
                // The next read fills only the space after the kept bytes.
                ns.BeginRead(buff, len, buff.Length - len, new AsyncCallback(ReadCallback), client);

            }
            catch (ObjectDisposedException) { }
            catch (InvalidOperationException) { }
            catch (Exception ex) { errorHandler(ex.Message, ex.StackTrace); }
        }
    }

    /// <summary>
    /// UDPの標準クラス
    /// イベントはスレッドセーフにしています。
    /// </summary>
    public class Udp : IDisposable
    {
        private UdpClient udp;

        private event RecvEvent recvHandler = (byte[] d, int l) => { };
        private event ErrorEvent errorHandler = (string m, string s) => { };
        public event RecvEvent Notify { add { recvHandler += value; } remove { recvHandler -= value; } }
        public event ErrorEvent NotifyError { add { errorHandler += value; } remove { errorHandler -= value; } }
        public delegate void RecvEvent(byte[] d, int l);
        public delegate void ErrorEvent(string m, string s);

        /// <summary>
        /// Binds the given port first. The address bytes go straight to IPAddress, so 4 bytes give
        /// an IPv4 group; a bad length throws, and the socket is closed before rethrowing.
        /// </summary>
        public Udp(byte[] address, int port)
        {
            this.udp = new UdpClient(port);
            // The socket is bound to the port before joining the multicast group, because a group
            // can only be joined on a bound socket. If joining fails, the port is released.
            try
            {
                this.udp.JoinMulticastGroup(new IPAddress(address));///マルチキャストを登録するメソッド
            }
            catch
            {
                this.udp.Close();
                throw;
            }

            //BackThreadにて被呼出し待機
            this.udp.BeginReceive(new AsyncCallback(UdpReadCallback), this.udp);///非呼出待機状態の開始を行うメソッド
        }

        /// <summary>
        /// リソースの解放を行います
        /// </summary>
        public void Dispose()
        {
            // Closing makes the pending receive complete with ObjectDisposedException, which the
            // callback ignores, ending the receive loop.
            if (this.udp != null)
            {
                this.udp.Close();
                this.udp = null;
            }
        }

        private void UdpReadCallback(IAsyncResult ar)
        {
            UdpClient client = (UdpClient)ar.AsyncState;
            IPEndPoint remoteep = null;
            try
            {
                // EndReceive returns a new array for each datagram, so handlers may keep it,
                // unlike the shared buffer in Tcp.
                byte[] buff = client.EndReceive(ar, ref remoteep);
                // Each datagram's sender is reported through NotifyError as "[address.port]", so
                // that event also carries informational lines.
                errorHandler(string.Format("[{0}.{1}]", remoteep.Address, remoteep.Port), string.Empty);
                recvHandler(buff, buff.Length);
                //BackThreadにて被呼出し待機
                client.BeginReceive(new AsyncCallback(UdpReadCallback), client);///非呼出待機状態の開始を行うメソッド
            }
            catch (ObjectDisposedException)
            {
            }
            catch (Exception ex)
            {
                // A failure here, including one thrown by a handler, is reported, and no new
                // receive is started.
                errorHandler(ex.Message, ex.StackTrace);
            }
        }
    }
}
