// Stand-in for SQL Server, for 011 XMLChapterVB's Listing19 and Listing20: no SQL Server runs here
// and no package serves one. It speaks enough TDS for System.Data.SqlClient (PRELOGIN without
// encryption, LOGIN7, SQL batches) and runs each batch on an in-memory SQLite database seeded from a
// SQL file. Result sets go back as COLMETADATA, ROW and DONE tokens; a statement that SQLite refuses
// goes back as an ERROR token with SQLite's message.
//   dotnet SqlServer.dll SEED.sql [PORT]     listens on 127.0.0.1:PORT (1433 unless given)
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using Microsoft.Data.Sqlite;

namespace SqlServer
{
    public static class Program
    {
        public static void Main(string[] args)
        {
            var database = new SqliteConnection("Data Source=:memory:");
            database.Open();
            using (var seed = database.CreateCommand())
            {
                seed.CommandText = File.ReadAllText(args[0]);
                seed.ExecuteNonQuery();
            }
            var listener = new TcpListener(IPAddress.Loopback, args.Length > 1 ? int.Parse(args[1]) : 1433);
            listener.Start();
            Console.WriteLine("listening on " + listener.LocalEndpoint);
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                Task.Run(() => new TdsSession(client, database).Run());
            }
        }
    }

    /// <summary>One client connection: TDS messages in, TDS responses out.</summary>
    public class TdsSession
    {
        private const byte SqlBatch = 0x01, Login7 = 0x10, PreLogin = 0x12, TabularResult = 0x04;
        private const int PacketSize = 4096;

        private readonly TcpClient client;
        private readonly NetworkStream stream;
        private readonly SqliteConnection database;

        public TdsSession(TcpClient client, SqliteConnection database)
        {
            this.client = client;
            this.stream = client.GetStream();
            this.database = database;
        }

        public void Run()
        {
            using (client)
            {
                try
                {
                    byte type;
                    byte[] message;
                    while ((message = ReadMessage(out type)) != null)
                    {
                        switch (type)
                        {
                            case PreLogin: Send(PreLoginResponse()); break;
                            // Any LOGIN7 gets the same acknowledgement, because the user name and
                            // password are never read. SQL Server refuses a login whose
                            // credentials it does not accept.
                            case Login7: Send(LoginResponse()); break;
                            case SqlBatch: Send(Execute(BatchText(message))); break;
                            default: Send(Error("Unsupported TDS message type " + type, 0)); break;
                        }
                    }
                }
                catch (IOException)
                {
                    // The client went away.
                }
            }
        }

        // A message is one or more packets; the last has the end-of-message status bit.
        private byte[] ReadMessage(out byte type)
        {
            type = 0;
            var message = new MemoryStream();
            var header = new byte[8];
            do
            {
                if (!ReadExactly(header))
                {
                    return null;
                }
                type = header[0];
                var payload = new byte[((header[2] << 8) | header[3]) - 8];
                if (!ReadExactly(payload))
                {
                    return null;
                }
                message.Write(payload, 0, payload.Length);
            } while ((header[1] & 0x01) == 0);
            return message.ToArray();
        }

        private bool ReadExactly(byte[] buffer)
        {
            for (int read = 0, n; read < buffer.Length; read += n)
            {
                if ((n = stream.Read(buffer, read, buffer.Length - read)) == 0)
                {
                    return false;
                }
            }
            return true;
        }

        private void Send(byte[] message)
        {
            byte packetId = 1;
            for (int offset = 0; offset == 0 || offset < message.Length; offset += PacketSize - 8)
            {
                int length = Math.Min(PacketSize - 8, message.Length - offset);
                bool last = offset + length >= message.Length;
                var packet = new byte[length + 8];
                packet[0] = TabularResult;
                packet[1] = (byte)(last ? 0x01 : 0x00);
                packet[2] = (byte)(packet.Length >> 8);
                packet[3] = (byte)packet.Length;
                // Bytes 4 and 5, the server process id, stay zero here. SQL Server fills them with
                // the session's id.
                packet[6] = packetId++;
                Buffer.BlockCopy(message, offset, packet, 8, length);
                stream.Write(packet, 0, packet.Length);
            }
        }

        private static byte[] PreLoginResponse()
        {
            // Options VERSION, ENCRYPTION (not supported, so no TLS), INSTOPT, THREADID, MARS.
            byte[][] values = { new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }, new byte[] { 0x02 }, new byte[] { 0 }, new byte[0], new byte[] { 0 } };
            var w = new TokenWriter();
            int offset = values.Length * 5 + 1;
            for (int option = 0; option < values.Length; option++)
            {
                w.Byte((byte)option).UShortBigEndian(offset).UShortBigEndian(values[option].Length);
                offset += values[option].Length;
            }
            w.Byte(0xFF);
            foreach (byte[] value in values)
            {
                w.Bytes(value);
            }
            return w.ToArray();
        }

        private static byte[] LoginResponse()
        {
            var w = new TokenWriter();
            // Northwind is always reported as the current database, whatever the login asked for.
            // SQL Server reports the database it actually switched to.
            w.EnvChange(1, "Northwind", "master");
            w.Token(0xE3, t => t.Byte(7).Byte(5).Bytes(TokenWriter.Collation).Byte(0));
            w.EnvChange(4, PacketSize.ToString(), PacketSize.ToString());
            w.Token(0xAD, t => t.Byte(1).Bytes(new byte[] { 0x74, 0, 0, 0x04 }).BVarChar("SqlServer stand-in").Bytes(new byte[] { 15, 0, 0, 0 }));
            w.Done(0x0000, 0, 0);
            return w.ToArray();
        }

        // A batch starts with ALL_HEADERS (its total length first), then the statements in UTF-16.
        private static string BatchText(byte[] message)
        {
            int headers = BitConverter.ToInt32(message, 0);
            return Encoding.Unicode.GetString(message, headers, message.Length - headers);
        }

        private byte[] Execute(string sql)
        {
            var w = new TokenWriter();
            lock (database)
            {
                try
                {
                    using (var command = database.CreateCommand())
                    {
                        command.CommandText = sql;
                        using (var reader = command.ExecuteReader())
                        {
                            bool more;
                            do
                            {
                                long rows = reader.FieldCount > 0 ? WriteResultSet(reader, w) : Math.Max(reader.RecordsAffected, 0);
                                more = reader.NextResult();
                                w.Done((ushort)(0x0010 | (more ? 0x0001 : 0)), 0xC1, rows);
                            } while (more);
                        }
                    }
                }
                catch (SqliteException e)
                {
                    // Every error carries number 50000, state 1 and class 16, with SQLite's text
                    // as the message. Code that branches on SQL Server's own error numbers will
                    // never see them.
                    return Error(e.Message, 1, w);
                }
            }
            return w.ToArray();
        }

        private static long WriteResultSet(SqliteDataReader reader, TokenWriter w)
        {
            var types = new ColumnType[reader.FieldCount];
            w.Byte(0x81).UShort(types.Length);
            for (int i = 0; i < types.Length; i++)
            {
                // Each column goes back as an 8-byte integer, an 8-byte float or nvarchar, chosen
                // from SQLite's declared type. SQL Server would send datetime, decimal or bit
                // columns in their own types, but they arrive here as text, and money arrives as
                // float.
                types[i] = ColumnTypeOf(reader.GetDataTypeName(i));
                w.UInt(0).UShort(0x0001);
                switch (types[i])
                {
                    case ColumnType.Integer: w.Byte(0x26).Byte(8); break;
                    case ColumnType.Real: w.Byte(0x6D).Byte(8); break;
                    default: w.Byte(0xE7).UShort(8000).Bytes(TokenWriter.Collation); break;
                }
                w.BVarChar(reader.GetName(i));
            }
            long rows = 0;
            for (; reader.Read(); rows++)
            {
                w.Byte(0xD1);
                for (int i = 0; i < types.Length; i++)
                {
                    bool isNull = reader.IsDBNull(i);
                    switch (types[i])
                    {
                        case ColumnType.Integer:
                            if (isNull) w.Byte(0); else w.Byte(8).Bytes(BitConverter.GetBytes(reader.GetInt64(i)));
                            break;
                        case ColumnType.Real:
                            if (isNull) w.Byte(0); else w.Byte(8).Bytes(BitConverter.GetBytes(reader.GetDouble(i)));
                            break;
                        default:
                            if (isNull) w.UShort(0xFFFF); else w.TextValue(reader.GetString(i));
                            break;
                    }
                }
            }
            return rows;
        }

        private enum ColumnType { Integer, Real, Text }

        // SQLite's declared column type decides the TDS type: whole numbers, floating point or text.
        private static ColumnType ColumnTypeOf(string declared)
        {
            declared = declared.ToUpperInvariant();
            if (declared.Contains("INT")) return ColumnType.Integer;
            if (declared.Contains("REAL") || declared.Contains("FLOA") || declared.Contains("DOUB") || declared.Contains("MONEY")) return ColumnType.Real;
            return ColumnType.Text;
        }

        private static byte[] Error(string text, int line, TokenWriter w = null)
        {
            w = w ?? new TokenWriter();
            w.Token(0xAA, t => t.UInt(50000).Byte(1).Byte(16).UsVarChar(text).BVarChar("SqlServer stand-in").BVarChar("").UInt((uint)line));
            w.Done(0x0002, 0, 0);
            return w.ToArray();
        }
    }

    /// <summary>Builds TDS token streams (little-endian unless named otherwise).</summary>
    public class TokenWriter
    {
        // Latin1_General_CI_AS: LCID 1033 with its comparison flags, sort id 52.
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };

        private readonly List<byte> bytes = new List<byte>();

        public TokenWriter Byte(byte value) { bytes.Add(value); return this; }

        public TokenWriter Bytes(byte[] value) { bytes.AddRange(value); return this; }

        public TokenWriter UShort(int value) { return Byte((byte)value).Byte((byte)(value >> 8)); }

        public TokenWriter UShortBigEndian(int value) { return Byte((byte)(value >> 8)).Byte((byte)value); }

        public TokenWriter UInt(uint value) { return Bytes(BitConverter.GetBytes(value)); }

        public TokenWriter BVarChar(string value) { return Byte((byte)value.Length).Bytes(Encoding.Unicode.GetBytes(value)); }

        public TokenWriter UsVarChar(string value) { return UShort(value.Length).Bytes(Encoding.Unicode.GetBytes(value)); }

        // An NVARCHAR value in a row: its length in bytes, then the text.
        public TokenWriter TextValue(string value)
        {
            byte[] text = Encoding.Unicode.GetBytes(value);
            return UShort(text.Length).Bytes(text);
        }

        // A token whose body follows its 2-byte length.
        public TokenWriter Token(byte token, Action<TokenWriter> body)
        {
            var inner = new TokenWriter();
            body(inner);
            return Byte(token).UShort(inner.bytes.Count).Bytes(inner.ToArray());
        }

        public TokenWriter EnvChange(byte type, string newValue, string oldValue)
        {
            return Token(0xE3, t => t.Byte(type).BVarChar(newValue).BVarChar(oldValue));
        }

        public TokenWriter Done(ushort status, ushort command, long rows)
        {
            return Byte(0xFD).UShort(status).UShort(command).Bytes(BitConverter.GetBytes(rows));
        }

        public byte[] ToArray() { return bytes.ToArray(); }
    }
}
