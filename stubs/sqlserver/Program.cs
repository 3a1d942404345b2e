// Stand-in for a SQL Server (not SQL Server): it answers the TDS login on 127.0.0.1 and a port,
// accepting one user and password and refusing others with the login-failed error (18456). No
// query is served after the login.
// usage: SqlServerStub.exe port user password
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace SqlServerStub
{
    class Program
    {
        const byte PreLogin = 0x12, Login7 = 0x10, Reply = 0x04;

        static string user, password;

        static void Main(string[] args)
        {
            if (args.Length < 3)
            {
                Console.WriteLine("usage: SqlServerStub port user password");
                return;
            }
            user = args[1];
            password = args[2];
            TcpListener listener = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
            listener.Start();
            Console.WriteLine("listening on 127.0.0.1," + args[0]);
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        static void Serve(TcpClient client)
        {
            using (client)
            using (NetworkStream stream = client.GetStream())
            {
                try
                {
                    byte type;
                    byte[] body;
                    while (ReadPacket(stream, out type, out body))
                    {
                        // Each packet is taken as one whole message, and its status byte is
                        // ignored. Packets of any other type get no reply, whereas SQL Server
                        // answers batches and other requests.
                        if (type == PreLogin)
                            WritePacket(stream, PreLoginResponse());
                        else if (type == Login7)
                            WritePacket(stream, LoginResponse(body));
                    }
                }
                catch (IOException) { }
            }
        }

        static bool ReadPacket(Stream stream, out byte type, out byte[] body)
        {
            byte[] header = new byte[8];
            type = 0;
            body = null;
            if (!ReadFully(stream, header)) return false;
            type = header[0];
            body = new byte[((header[2] << 8) | header[3]) - 8];
            return ReadFully(stream, body);
        }

        static bool ReadFully(Stream stream, byte[] buffer)
        {
            for (int read = 0, n; read < buffer.Length; read += n)
                if ((n = stream.Read(buffer, read, buffer.Length - read)) == 0) return false;
            return true;
        }

        static void WritePacket(Stream stream, byte[] body)
        {
            int length = body.Length + 8;
            byte[] header = { Reply, 0x01, (byte)(length >> 8), (byte)length, 0, 0, 1, 0 };
            stream.Write(header, 0, 8);
            stream.Write(body, 0, body.Length);
        }

        /// <summary>VERSION and ENCRYPTION = 0x02 (not supported), so no TLS follows.</summary>
        static byte[] PreLoginResponse()
        {
            return new byte[] {
                0x00, 0x00, 0x0B, 0x00, 0x06,   // VERSION at 11, 6 bytes
                0x01, 0x00, 0x11, 0x00, 0x01,   // ENCRYPTION at 17, 1 byte
                0xFF,
                0x0F, 0x00, 0x07, 0xD0, 0x00, 0x00,
                0x02 };
        }

        static byte[] LoginResponse(byte[] login)
        {
            string loginUser = LoginString(login, 40, false);
            string loginPassword = LoginString(login, 44, true);
            MemoryStream reply = new MemoryStream();
            BinaryWriter w = new BinaryWriter(reply, Encoding.Unicode);
            ushort doneStatus = 0;
            if (loginUser == user && loginPassword == password)
            {
                byte[] name = Encoding.Unicode.GetBytes("SqlServerStub");
                w.Write((byte)0xAD);
                w.Write((ushort)(1 + 4 + 1 + name.Length + 4));
                w.Write((byte)1);
                w.Write(new byte[] { 0x74, 0x00, 0x00, 0x04 });
                w.Write((byte)(name.Length / 2));
                w.Write(name);
                w.Write(new byte[] { 15, 0, 0, 0 });
            }
            else
            {
                byte[] message = Encoding.Unicode.GetBytes("Login failed for user '" + loginUser + "'.");
                byte[] server = Encoding.Unicode.GetBytes("SqlServerStub");
                w.Write((byte)0xAA);
                w.Write((ushort)(4 + 1 + 1 + 2 + message.Length + 1 + server.Length + 1 + 4));
                w.Write(18456);
                w.Write((byte)1);
                w.Write((byte)14);
                w.Write((ushort)(message.Length / 2));
                w.Write(message);
                w.Write((byte)(server.Length / 2));
                w.Write(server);
                w.Write((byte)0);
                w.Write(1);
                doneStatus = 0x0002;
            }
            w.Write((byte)0xFD);
            w.Write(doneStatus);
            w.Write((ushort)0);
            w.Write(0L);
            w.Flush();
            return reply.ToArray();
        }

        /// <summary>
        /// A string of the LOGIN7 record from its offset and length (in characters) at position;
        /// the password's bytes are decoded: XOR 0xA5, then the nibbles swapped.
        /// </summary>
        static string LoginString(byte[] login, int position, bool isPassword)
        {
            int offset = BitConverter.ToUInt16(login, position);
            int length = BitConverter.ToUInt16(login, position + 2) * 2;
            byte[] bytes = new byte[length];
            Array.Copy(login, offset, bytes, 0, length);
            if (isPassword)
                for (int i = 0; i < length; i++)
                {
                    int b = bytes[i] ^ 0xA5;
                    bytes[i] = (byte)(((b & 0x0F) << 4) | (b >> 4));
                }
            return Encoding.Unicode.GetString(bytes);
        }
    }
}
