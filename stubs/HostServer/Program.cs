// Stand-in for the host PC's sync server, the other end of the handheld's HostPort.
//   HostServer <port> [address]      (address: 127.0.0.1 unless given)
// It waits for one client, then sends each line of its standard input to it as one packet, and
// prints the payload of each packet the client sends, one a line. After its input ends it keeps
// printing until the client goes, then exits. Notices go to standard error.
// A packet is a 4-digit length counting the bytes after it, an ID letter, the payload and a
// 2-character checksum ("00" here). What the host sends also ends its payload with one NUL byte
// before the checksum: PacketClass.BytePacketBuffer takes the payload as the bytes between the ID
// and the last three.
namespace HostServer
{
    using System;
    using System.IO;
    using System.Net;
    using System.Net.Sockets;
    using System.Text;
    using System.Threading;

    internal static class Program
    {
        private static int Main(string[] args)
        {
            if (args.Length < 1 || args.Length > 2)
            {
                Console.Error.WriteLine("usage: HostServer <port> [address]");
                return 2;
            }
            IPAddress address = args.Length > 1 ? IPAddress.Parse(args[1]) : IPAddress.Loopback;
            var listener = new TcpListener(address, int.Parse(args[0]));
            listener.Start();
            Console.Error.WriteLine("HostServer: listening on " + listener.LocalEndpoint);
            TcpClient client = listener.AcceptTcpClient();
            listener.Stop();
            Console.Error.WriteLine("HostServer: client " + client.Client.RemoteEndPoint);
            NetworkStream stream = client.GetStream();

            var sender = new Thread(() => Send(stream)) { IsBackground = true };
            sender.Start();
            try
            {
                while (true)
                {
                    byte[] length = ReadBytes(stream, 4);
                    if (length == null) break;
                    byte[] packet = ReadBytes(stream, int.Parse(Encoding.ASCII.GetString(length)));
                    if (packet == null) break;
                    Console.WriteLine(Encoding.ASCII.GetString(packet, 1, packet.Length - 3));
                }
            }
            catch (IOException) { }
            Console.Error.WriteLine("HostServer: client gone");
            client.Close();
            return 0;
        }

        private static void Send(NetworkStream stream)
        {
            char id = 'A';
            try
            {
                string line;
                while ((line = Console.In.ReadLine()) != null)
                {
                    id = id == 'Z' ? 'A' : (char)(id + 1);
                    string body = id + line + "\0" + "00";
                    byte[] bytes = Encoding.ASCII.GetBytes(body.Length.ToString().PadLeft(4, '0') + body);
                    stream.Write(bytes, 0, bytes.Length);
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            Console.Error.WriteLine("HostServer: end of input");
        }

        /// <summary>Exactly count bytes, or null when the client has closed.</summary>
        private static byte[] ReadBytes(NetworkStream stream, int count)
        {
            var buffer = new byte[count];
            int got = 0;
            while (got < count)
            {
                int n = stream.Read(buffer, got, count - got);
                if (n == 0) return null;
                got += n;
            }
            return buffer;
        }
    }
}
