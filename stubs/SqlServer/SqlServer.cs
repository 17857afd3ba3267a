// Stand-in for SQL Server: a TDS 7.4 listener that hands each stored-procedure call (RPC) on to
// MariaDB through MySqlConnector. Only what the project's callers send: PRELOGIN without
// encryption, LOGIN7, RPC calls with varchar, nvarchar, int, tinyint and datetime parameters.
// The login's user, password and database are used for MariaDB; a database prefix keeps the
// databases of two instances apart.
// Settings: SqlServerStandIn [listen address, default 127.0.0.1] [database prefix] [MariaDB socket]
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using MySqlConnector;

/// <summary>
/// Accepts TDS clients on port 1433, one background thread each, and replays their stored-procedure
/// calls on MariaDB using the connection string saved at login. Unlike SQL Server, it keeps no
/// session state between calls and sends results only as integers, datetimes or text.
/// </summary>
class SqlServerStandIn
{
	const int PacketSize = 4096;
	static string prefix, socket;
	static readonly Encoding Ansi;

	static SqlServerStandIn()
	{
		Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
		Ansi = Encoding.GetEncoding(1252);
	}

	static void Main(string[] args)
	{
		var address = IPAddress.Parse(args.Length > 0 ? args[0] : "127.0.0.1");
		prefix = args.Length > 1 ? args[1] : "";
		socket = args.Length > 2 ? args[2] : "/run/mysqld/mysqld.sock";
		var listener = new TcpListener(address, 1433);
		listener.Start();
		Console.WriteLine("SQL Server stand-in listening on " + address + ":1433");
		while (true)
		{
			var client = listener.AcceptTcpClient();
			new Thread(() => Serve(client)) { IsBackground = true }.Start();
		}
	}

	static void Serve(TcpClient client)
	{
		using (client)
		using (var stream = client.GetStream())
		{
			string connectionString = null;
			try
			{
				byte type;
				byte[] message;
				while ((message = ReadMessage(stream, out type)) != null)
				{
					var reply = new MemoryStream();
					var w = new BinaryWriter(reply);
					if (type == 0x12)
						PreLogin(w);
					else if (type == 0x10)
						connectionString = Login(message, w);
					else if (type == 0x03)
						Rpc(message, connectionString, w);
					else
					{
						// Unlike SQL Server, which runs SQL batches and its other request types,
						// this stub answers anything but prelogin, login and RPC messages with
						// error 2812 and runs nothing.
						Error(w, 2812, "Only stored procedure calls are served here.");
						Done(w, 0xFD, 0x02, 0);
					}
					WriteMessage(stream, reply.ToArray());
				}
			}
			catch (IOException)
			{
			}
		}
	}

	static byte[] ReadMessage(Stream s, out byte type)
	{
		var message = new MemoryStream();
		var header = new byte[8];
		type = 0;
		while (true)
		{
			if (!ReadExactly(s, header, 8))
				return null;
			type = header[0];
			var body = new byte[((header[2] << 8) | header[3]) - 8];
			if (!ReadExactly(s, body, body.Length))
				return null;
			message.Write(body, 0, body.Length);
			// Status bit 0x01 ends the message; 0x08 (reset connection) needs nothing here, as each
			// call opens its own MariaDB session.
			if ((header[1] & 0x01) != 0)
				return message.ToArray();
		}
	}

	static bool ReadExactly(Stream s, byte[] buffer, int count)
	{
		for (int read = 0, n; read < count; read += n)
			if ((n = s.Read(buffer, read, count - read)) == 0)
				return false;
		return true;
	}

	static void WriteMessage(Stream s, byte[] data)
	{
		int offset = 0;
		byte id = 1;
		do
		{
			int len = Math.Min(PacketSize - 8, data.Length - offset);
			bool last = offset + len == data.Length;
			var packet = new byte[len + 8];
			packet[0] = 0x04;
			packet[1] = (byte)(last ? 0x01 : 0x00);
			packet[2] = (byte)((len + 8) >> 8);
			packet[3] = (byte)(len + 8);
			packet[6] = id++;
			Array.Copy(data, offset, packet, 8, len);
			s.Write(packet, 0, packet.Length);
			offset += len;
		} while (offset < data.Length);
	}

	static void PreLogin(BinaryWriter w)
	{
		// VERSION (6 bytes), ENCRYPTION = not supported, INSTOPT, MARS off, terminator.
		byte[] options = { 0x00, 0, 21, 0, 6, 0x01, 0, 27, 0, 1, 0x02, 0, 28, 0, 1, 0x04, 0, 29, 0, 1, 0xFF };
		w.Write(options);
		w.Write(new byte[] { 15, 0, 0x07, 0xD0, 0, 0 });
		w.Write(new byte[] { 0x02, 0x00, 0x00 });
	}

	static string Field(byte[] m, int at)
	{
		int offset = BitConverter.ToUInt16(m, at), chars = BitConverter.ToUInt16(m, at + 2);
		return Encoding.Unicode.GetString(m, offset, chars * 2);
	}

	static string Login(byte[] m, BinaryWriter w)
	{
		string user = Field(m, 40), database = Field(m, 68);
		// The password is sent with each byte's nibbles swapped and then XORed with 0xA5.
		var password = new byte[BitConverter.ToUInt16(m, 46) * 2];
		for (int i = 0; i < password.Length; i++)
		{
			int b = m[BitConverter.ToUInt16(m, 44) + i] ^ 0xA5;
			password[i] = (byte)((b << 4) | (b >> 4));
		}
		var builder = new MySqlConnectionStringBuilder
		{
			Server = socket,
			ConnectionProtocol = MySqlConnectionProtocol.UnixSocket,
			UserID = user,
			Password = Encoding.Unicode.GetString(password),
			Database = prefix + database
		};
		try
		{
			using (var connection = new MySqlConnection(builder.ConnectionString))
				connection.Open();
		}
		catch (MySqlException e)
		{
			Error(w, 18456, "Login failed for user '" + user + "': " + e.Message);
			Done(w, 0xFD, 0x02, 0);
			return null;
		}
		EnvChange(w, 1, database);
		EnvChange(w, 4, PacketSize.ToString());
		// Collation SQL_Latin1_General_CP1_CI_AS: varchar values travel in code page 1252.
		w.Write((byte)0xE3);
		w.Write((ushort)8);
		w.Write(new byte[] { 7, 5, 0x09, 0x04, 0xD0, 0x00, 0x34, 0 });
		var ack = new MemoryStream();
		var a = new BinaryWriter(ack);
		a.Write((byte)1);
		a.Write(new byte[] { 0x74, 0, 0, 0x04 });
		BVarChar(a, "Microsoft SQL Server");
		a.Write(new byte[] { 15, 0, 0x07, 0xD0 });
		w.Write((byte)0xAD);
		w.Write((ushort)ack.Length);
		w.Write(ack.ToArray());
		Done(w, 0xFD, 0, 0);
		return builder.ConnectionString;
	}

	static void EnvChange(BinaryWriter w, byte type, string value)
	{
		w.Write((byte)0xE3);
		w.Write((ushort)(3 + value.Length * 4));
		w.Write(type);
		BVarChar(w, value);
		BVarChar(w, value);
	}

	class Parameter
	{
		public string Name;
		public bool Output;
		public byte Type;
		public int Size;
		public object Value;
		public MySqlParameter Sent;
	}

	static void Rpc(byte[] m, string connectionString, BinaryWriter w)
	{
		var r = new BinaryReader(new MemoryStream(m));
		r.ReadBytes(r.ReadInt32() - 4); // ALL_HEADERS
		int nameLength = r.ReadUInt16();
		if (nameLength == 0xFFFF)
			throw new IOException("Procedure ids are not served.");
		string procedure = Encoding.Unicode.GetString(r.ReadBytes(nameLength * 2));
		r.ReadUInt16(); // option flags
		var parameters = new List<Parameter>();
		while (r.BaseStream.Position < m.Length)
			parameters.Add(ReadParameter(r));
		try
		{
			if (connectionString == null)
				throw new InvalidOperationException("Not logged in.");
			// Each call opens a fresh MariaDB connection. Temporary tables, SET options and open
			// transactions therefore do not carry over to the next call, as they would within one
			// SQL Server session.
			using (var connection = new MySqlConnection(connectionString))
			using (var command = new MySqlCommand(procedure, connection) { CommandType = CommandType.StoredProcedure })
			{
				connection.Open();
				foreach (var p in parameters)
				{
					p.Sent = command.Parameters.AddWithValue(p.Name.TrimStart('@'), p.Value ?? DBNull.Value);
					if (p.Output)
						p.Sent.Direction = ParameterDirection.InputOutput;
				}
				using (var reader = command.ExecuteReader())
				{
					do
					{
						if (reader.FieldCount > 0)
							ResultSet(reader, w);
					} while (reader.NextResult());
				}
				for (int i = 0; i < parameters.Count; i++)
					if (parameters[i].Output)
						ReturnValue(w, i, parameters[i]);
			}
			w.Write((byte)0x79);
			w.Write(0);
			Done(w, 0xFE, 0, 0);
		}
		catch (Exception e) when (e is MySqlException || e is InvalidOperationException)
		{
			Error(w, (e as MySqlException)?.Number ?? 50000, e.Message);
			Done(w, 0xFE, 0x02, 0);
		}
	}

	static Parameter ReadParameter(BinaryReader r)
	{
		var p = new Parameter { Name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2)) };
		p.Output = (r.ReadByte() & 0x01) != 0;
		p.Type = r.ReadByte();
		switch (p.Type)
		{
			case 0x26: // INTN
			case 0x6F: // DATETIMN
				p.Size = r.ReadByte();
				int len = r.ReadByte();
				if (len == 0)
					break;
				var bytes = r.ReadBytes(len);
				if (p.Type == 0x6F)
					p.Value = new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(bytes, 0))
						.AddMilliseconds(Math.Round(BitConverter.ToUInt32(bytes, 4) * 10 / 3.0));
				else
					p.Value = len == 1 ? bytes[0] : len == 2 ? BitConverter.ToInt16(bytes, 0)
						: len == 4 ? BitConverter.ToInt32(bytes, 0) : (object)BitConverter.ToInt64(bytes, 0);
				break;
			case 0xA7: // BIGVARCHAR
			case 0xAF: // BIGCHAR
			case 0xE7: // NVARCHAR
			case 0xEF: // NCHAR
				p.Size = r.ReadUInt16();
				r.ReadBytes(5); // collation
				int count = r.ReadUInt16();
				if (count != 0xFFFF)
					p.Value = (p.Type >= 0xE7 ? Encoding.Unicode : Ansi).GetString(r.ReadBytes(count));
				break;
			default:
				// A parameter of any other type, such as bit or decimal, drops the connection the
				// same way, while SQL Server accepts these types.
				throw new IOException("Parameter type 0x" + p.Type.ToString("X2") + " is not served.");
		}
		return p;
	}

	// A column or value is sent as INTN(4), INTN(8), DATETIMN(8) or NVARCHAR(4000).
	static byte TdsType(Type t, out int size)
	{
		size = 8;
		if (t == typeof(int) || t == typeof(short) || t == typeof(byte) || t == typeof(sbyte) || t == typeof(ushort))
		{
			size = 4;
			return 0x26;
		}
		if (t == typeof(long) || t == typeof(uint) || t == typeof(ulong))
			return 0x26;
		// Any other column type, decimal or bool for instance, goes out as nvarchar text made by
		// Convert.ToString, where SQL Server sends the column's own type.
		return t == typeof(DateTime) ? (byte)0x6F : (byte)0xE7;
	}

	static void TypeInfo(BinaryWriter w, byte type, int size)
	{
		w.Write(type);
		if (type == 0xE7)
		{
			w.Write((ushort)8000);
			w.Write(new byte[] { 0x09, 0x04, 0xD0, 0x00, 0x34 });
		}
		else
			w.Write((byte)size);
	}

	static void Value(BinaryWriter w, byte type, int size, object value)
	{
		if (value == null || value is DBNull)
		{
			if (type == 0xE7)
				w.Write((ushort)0xFFFF);
			else
				w.Write((byte)0);
		}
		else if (type == 0xE7)
		{
			var bytes = Encoding.Unicode.GetBytes(Convert.ToString(value));
			w.Write((ushort)bytes.Length);
			w.Write(bytes);
		}
		else if (type == 0x6F)
		{
			var d = (DateTime)value;
			w.Write((byte)8);
			w.Write((int)(d.Date - new DateTime(1900, 1, 1)).TotalDays);
			w.Write((uint)Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3));
		}
		else
		{
			// INTN of any size: its low-order bytes, little-endian.
			w.Write((byte)size);
			w.Write(BitConverter.GetBytes(Convert.ToInt64(value)), 0, size);
		}
	}

	static void ResultSet(MySqlDataReader reader, BinaryWriter w)
	{
		int n = reader.FieldCount;
		var types = new byte[n];
		var sizes = new int[n];
		w.Write((byte)0x81);
		w.Write((ushort)n);
		for (int i = 0; i < n; i++)
		{
			types[i] = TdsType(reader.GetFieldType(i), out sizes[i]);
			w.Write(0); // user type
			w.Write((ushort)0x0009); // nullable, updatable unknown
			TypeInfo(w, types[i], sizes[i]);
			BVarChar(w, reader.GetName(i));
		}
		long rows = 0;
		while (reader.Read())
		{
			w.Write((byte)0xD1);
			for (int i = 0; i < n; i++)
				Value(w, types[i], sizes[i], reader.GetValue(i));
			rows++;
		}
		Done(w, 0xFF, 0x10, rows);
	}

	static void ReturnValue(BinaryWriter w, int ordinal, Parameter p)
	{
		object value = p.Sent.Value;
		int size;
		byte type = TdsType(value == null || value is DBNull ? typeof(string) : value.GetType(), out size);
		if (p.Type == 0x26)
		{
			type = 0x26;
			size = p.Size;
		}
		w.Write((byte)0xAC);
		w.Write((ushort)ordinal);
		BVarChar(w, p.Name);
		w.Write((byte)0x01);
		w.Write(0);
		w.Write((ushort)0x0009);
		TypeInfo(w, type, size);
		Value(w, type, size, value);
	}

	static void Error(BinaryWriter w, int number, string message)
	{
		var body = new MemoryStream();
		var b = new BinaryWriter(body);
		b.Write(number);
		b.Write((byte)1); // state
		b.Write((byte)16); // class: an error the caller can correct
		b.Write((ushort)message.Length);
		b.Write(Encoding.Unicode.GetBytes(message));
		BVarChar(b, "SqlServerStandIn");
		BVarChar(b, "");
		b.Write(1);
		w.Write((byte)0xAA);
		w.Write((ushort)body.Length);
		w.Write(body.ToArray());
	}

	static void Done(BinaryWriter w, byte token, ushort status, long rows)
	{
		w.Write(token);
		w.Write(status);
		w.Write((ushort)0);
		w.Write(rows);
	}

	static void BVarChar(BinaryWriter w, string s)
	{
		w.Write((byte)s.Length);
		w.Write(Encoding.Unicode.GetBytes(s));
	}
}
