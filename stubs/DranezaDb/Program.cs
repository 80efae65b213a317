// STAND-IN for the Draneza SQL Server database (not a real SQL Server): a TDS server on
// 127.0.0.1:PORT that System.Data.SqlClient connects to with Encrypt=false. It answers
// pre-login without encryption, login, and remote procedure calls of the stored procedures
// in Database.cs, over data held in memory and loaded from the data file.
// Usage: DranezaDb.exe PORT DATAFILE.xml [--no-loyalty-columns]
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace DranezaDb
{
    static class Program
    {
        static Database database;

        static void Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.WriteLine("Usage: DranezaDb.exe PORT DATAFILE.xml [--no-loyalty-columns]");
                Environment.Exit(2);
            }
            database = new Database(args[1], Array.IndexOf(args, "--no-loyalty-columns") < 0);
            // Only loopback connections are accepted here, while SQL Server can listen on other
            // interfaces as configured.
            var listener = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
            listener.Start();
            Console.WriteLine("Listening on " + listener.LocalEndpoint);
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        static void Serve(TcpClient client)
        {
            int packetSize = 4096;
            using (client)
            using (NetworkStream stream = client.GetStream())
            {
                try
                {
                    while (true)
                    {
                        var (type, payload) = TdsReader.ReadMessage(stream);
                        if (payload == null) return;
                        var writer = new TdsWriter();
                        switch (type)
                        {
                            case 0x12: PreLogin(writer); break;
                            case 0x10: packetSize = Login(new TdsReader(payload), writer); break;
                            case 0x03: Rpc(new TdsReader(payload), writer); break;
                            // The batch text is only printed and answered with an empty DONE; SQL
                            // Server would run the statements and return their results.
                            case 0x01:
                                Console.WriteLine("SQL batch ignored: " + Encoding.Unicode.GetString(payload, BitConverter.ToInt32(payload, 0), payload.Length - BitConverter.ToInt32(payload, 0)));
                                writer.Done(0xFD, 0, null);
                                break;
                            case 0x06: writer.Done(0xFD, 0x20, null); break;
                            default: continue;
                        }
                        writer.Send(stream, 0x04, packetSize);
                    }
                }
                catch (Exception ex)
                {
                    Console.WriteLine("Connection ended: " + ex.Message);
                }
            }
        }

        static void PreLogin(TdsWriter writer)
        {
            // Options VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, then their data.
            byte[][] values = { new byte[] { 11, 0, 0, 0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[0], new byte[] { 0 } };
            int offset = values.Length * 5 + 1;
            for (int i = 0; i < values.Length; i++)
            {
                writer.Byte(i); writer.Byte(offset >> 8); writer.Byte(offset); writer.Byte(values[i].Length >> 8); writer.Byte(values[i].Length);
                offset += values[i].Length;
            }
            writer.Byte(0xFF);
            foreach (byte[] value in values) writer.Raw(value);
        }

        static int Login(TdsReader login, TdsWriter writer)
        {
            // No user name or password is read or checked, so every login succeeds, whereas SQL
            // Server rejects unknown logins with an error.
            login.Position = 8;
            int packetSize = login.Int();
            login.Position = 27;
            bool featureExtension = (login.Byte() & 0x10) != 0;
            login.Position = 68;
            int databaseOffset = login.UShort(), databaseLength = login.UShort();
            login.Position = databaseOffset;
            string databaseName = databaseLength > 0 ? login.Unicode(databaseLength) : "Draneza";

            writer.EnvChange(1, databaseName, "master");
            writer.Byte(0xE3); writer.UShort(1 + 1 + 5 + 1); writer.Byte(7); writer.Byte(5); writer.Raw(TdsWriter.Collation); writer.Byte(0);
            writer.EnvChange(4, packetSize.ToString(), "4096");
            var name = Encoding.Unicode.GetBytes("DranezaDb");
            writer.Byte(0xAD); writer.UShort(1 + 4 + 1 + name.Length + 4);
            writer.Byte(1); writer.Raw(new byte[] { 0x74, 0x00, 0x00, 0x04 });
            writer.Byte(name.Length / 2); writer.Raw(name);
            writer.Raw(new byte[] { 11, 0, 0, 0 });
            if (featureExtension) { writer.Byte(0xAE); writer.Byte(0xFF); }
            writer.Done(0xFD, 0, null);
            return packetSize;
        }

        static void Rpc(TdsReader request, TdsWriter writer)
        {
            request.Position = request.Int(); // skip ALL_HEADERS
            int nameLength = request.UShort();
            string procedure = nameLength == 0xFFFF ? "#" + request.UShort() : request.Unicode(nameLength);
            request.UShort(); // option flags
            var parameters = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            while (!request.AtEnd)
            {
                int length = request.Byte();
                if (length == 0x80 || length == 0xFF) break;
                string name = request.Unicode(length);
                request.Byte(); // status
                parameters[name] = request.Value();
            }
            procedure = procedure.Substring(procedure.LastIndexOf('.') + 1).Trim('[', ']');
            Console.WriteLine("RPC " + procedure + "(" + string.Join(", ", DescribeParameters(parameters)) + ")");

            Database.Result result;
            try
            {
                result = database.Execute(procedure, parameters);
            }
            catch (Exception ex)
            {
                Console.WriteLine("  error: " + ex.Message);
                // Any failure inside a procedure is reported as error number 50000 at severity 16,
                // unlike SQL Server, which sends the number and severity of the actual error.
                writer.Error(50000, ex.Message, procedure);
                writer.Done(0xFE, 0x02, null);
                return;
            }
            foreach (var set in result.Sets)
            {
                writer.ColumnMetadata(set.Columns);
                foreach (var row in set.Rows) writer.Row(set.Columns, row);
                writer.Done(0xFF, 0x01, set.Rows.Count);
            }
            writer.Byte(0x79); writer.Int(result.ReturnValue);
            writer.Done(0xFE, 0, result.RowsAffected);
            Console.WriteLine("  " + result.Sets.Count + " result set(s), return " + result.ReturnValue);
        }

        static IEnumerable<string> DescribeParameters(Dictionary<string, object> parameters)
        {
            foreach (var p in parameters)
                yield return p.Key + "=" + (p.Value is byte[] b ? "<" + b.Length + " bytes>" : p.Value ?? "NULL");
        }
    }
}
