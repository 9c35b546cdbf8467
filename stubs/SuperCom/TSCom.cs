// Stand-in for the SuperCom serial/TCP library (its TSCom class and enums), which can't be had.
// Only the members BraveBex calls. RS-232 goes through System.IO.Ports.SerialPort; where Mono's
// SerialPort cannot open the device (a pty, for example) the device is set raw and non-blocking
// with `stty -F <dev> raw -echo min 0 time 0 <baud>` and opened as a FileStream. ETHERNET_TCP goes
// through a TcpClient. Reads are polls: InBufferCount then Input or InputString.
//
// COM port to device: the environment variable SUPERCOM_COM<n> names the device of COM<n>, for
// example SUPERCOM_COM3=/dev/ttyUSB0 or SUPERCOM_COM3=/tmp/x1. Unset, COM<n> is /dev/ttyS<n-1>
// on Linux and COM<n> on Windows.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.IO.Ports;
using System.Net.Sockets;
using System.Text;
using System.Windows.Forms;

namespace SYRAVIO.Comm
{
	public enum ComType : int
	{
		RS232 = SuperCom.COMTYPE_RS232,
		ETHERNET_TCP = SuperCom.COMTYPE_WINSOCK,
	}

	[Flags]
	public enum Handshaking : int
	{
		none = 0,
		usexoff = 1,
		ctsrts = 2,
		dtrdsr = 4,
	}

	public enum ConnectMode : int
	{
		CONNECT_CLIENT = 0,
	}

	public class TSCom
	{
		private static readonly Encoding Latin1 = Encoding.GetEncoding(28591);
		private readonly List<byte> m_Rx = new List<byte>();
		private SerialPort m_Serial;
		private FileStream m_Device;
		private TcpClient m_Tcp;
		private bool m_Open;
		private bool m_Rts;
		private bool m_Dtr;
		private bool m_XoffHeld;
		private Handshaking m_Handshaking = Handshaking.none;
		private string m_Settings = "9600,N,8,1";

		/// <summary>
		/// Com is the zero-based port index (COM3 is 2); the form is the event window and unused.
		/// </summary>
		public TSCom(int Com, Form EventWindow)
		{
			CommPort = Com + 1;
		}

		public TSCom(int Com, Form EventWindow, ComType Type, string Settings) : this(Com, EventWindow)
		{
			ComType = Type;
			m_Settings = Settings;
		}

		/// <summary>
		/// One-based port number.
		/// </summary>
		public int CommPort { get; set; }
		public ComType ComType { get; set; }
		public ConnectMode ConnectMode { get; set; }
		/// <summary>
		/// "host:port" of the TCP peer; empty takes IP and PORT from Settings.
		/// </summary>
		public string ConnectAddress { get; set; } = "";
		/// <summary>
		/// Milliseconds.
		/// </summary>
		public int ConnectTimeout { get; set; } = 5000;
		public int OutTimeOut { get; set; } = 1000;

		/// <summary>
		/// "baud,parity,databits,stopbits" (e.g. "9600,E,7,1") for RS-232, "IP=host;PORT=n" for TCP.
		/// </summary>
		public string Settings
		{
			get { return m_Settings; }
			set
			{
				m_Settings = value;
				if (m_Serial != null)
					ApplySettings(m_Serial);
			}
		}

		public bool PortOpen
		{
			get { return m_Open; }
			set
			{
				if (value == m_Open)
					return;
				if (!value)
				{
					Close();
					return;
				}
				if (ComType == ComType.RS232)
					OpenDevice();
				m_Open = true;
			}
		}

		public bool Connected
		{
			get
			{
				if (m_Tcp == null)
					return false;
				Socket s = m_Tcp.Client;
				// A readable socket with nothing to read has been closed by the peer.
				if (s == null || !s.Connected || (s.Poll(0, SelectMode.SelectRead) && s.Available == 0))
				{
					m_Tcp.Close();
					m_Tcp = null;
					return false;
				}
				return true;
			}
		}

		/// <summary>
		/// True connects to ConnectAddress (client mode); false disconnects.
		/// </summary>
		public bool Connect
		{
			get { return Connected; }
			set
			{
				if (!value)
				{
					if (m_Tcp != null)
						m_Tcp.Close();
					m_Tcp = null;
					return;
				}
				if (!m_Open || Connected)
					return;
				string host, port;
				int colon = ConnectAddress.LastIndexOf(':');
				if (colon > 0)
				{
					host = ConnectAddress.Substring(0, colon);
					port = ConnectAddress.Substring(colon + 1);
				}
				else
				{
					host = SettingValue("IP");
					port = SettingValue("PORT");
				}
				TcpClient client = new TcpClient();
				try
				{
					if (!client.ConnectAsync(host.Trim(), int.Parse(port.Trim())).Wait(ConnectTimeout))
					{
						client.Close();
						return;
					}
				}
				catch (Exception)
				{
					client.Close();
					return;
				}
				client.SendTimeout = OutTimeOut;
				m_Tcp = client;
			}
		}

		public bool RTSEnable
		{
			get { return m_Rts; }
			set
			{
				m_Rts = value;
				if (m_Serial != null && (m_Handshaking & Handshaking.ctsrts) == 0)
					m_Serial.RtsEnable = value;
			}
		}

		public bool DTREnable
		{
			get { return m_Dtr; }
			set
			{
				m_Dtr = value;
				if (m_Serial != null)
					m_Serial.DtrEnable = value;
			}
		}

		public Handshaking Handshaking
		{
			get { return m_Handshaking; }
			set
			{
				m_Handshaking = value;
				if (m_Serial != null)
					m_Serial.Handshake = ToHandshake(value);
			}
		}

		/// <summary>
		/// Line signals; a device without them (a pty) reports false.
		/// </summary>
		public bool CTSHolding
		{
			get { return m_Serial != null && m_Serial.CtsHolding; }
		}

		public bool DSRHolding
		{
			get { return m_Serial != null && m_Serial.DsrHolding; }
		}

		public int InBufferCount
		{
			get
			{
				lock (m_Rx)
				{
					Poll();
					return m_Rx.Count;
				}
			}
		}

		public int OutBufferCount
		{
			get { return m_Serial != null ? m_Serial.BytesToWrite : 0; }
		}

		/// <summary>
		/// All received bytes; the buffer is emptied.
		/// </summary>
		public byte[] Input
		{
			get
			{
				lock (m_Rx)
				{
					Poll();
					byte[] data = m_Rx.ToArray();
					m_Rx.Clear();
					return data;
				}
			}
		}

		public string InputString
		{
			get { return Latin1.GetString(Input); }
		}

		public string OutputString
		{
			set
			{
				byte[] data = Latin1.GetBytes(value ?? "");
				if (m_Serial != null)
					m_Serial.Write(data, 0, data.Length);
				else if (m_Device != null)
				{
					// Output waits here while an XOFF holds it (see Poll).
					lock (m_Rx)
						Poll();
					while (m_XoffHeld)
					{
						System.Threading.Thread.Sleep(10);
						lock (m_Rx)
							Poll();
					}
					m_Device.Write(data, 0, data.Length);
					m_Device.Flush();
				}
				else if (m_Tcp != null)
					m_Tcp.GetStream().Write(data, 0, data.Length);
				else
					throw new InvalidOperationException("Port not open.");
			}
		}

		private void Poll()
		{
			byte[] buf = new byte[4096];
			int n = 0;
			if (m_Serial != null)
			{
				// Mono's SerialPort.Read waits for data even when none is there.
				if (m_Serial.BytesToRead > 0)
					n = m_Serial.Read(buf, 0, Math.Min(buf.Length, m_Serial.BytesToRead));
			}
			else if (m_Device != null)
				n = m_Device.Read(buf, 0, buf.Length);
			else if (m_Tcp != null && m_Tcp.Available > 0)
				n = m_Tcp.GetStream().Read(buf, 0, Math.Min(buf.Length, m_Tcp.Available));
			for (int i = 0; i < n; i++)
			{
				m_Rx.Add(buf[i]);
				// SerialPort keeps XON/XOFF itself; on the stream fallback a DC3 holds output until a DC1.
				if (m_Device != null && (m_Handshaking & Handshaking.usexoff) != 0 && (buf[i] == 0x13 || buf[i] == 0x11))
					m_XoffHeld = buf[i] == 0x13;
			}
		}

		private string DevicePath()
		{
			string dev = Environment.GetEnvironmentVariable("SUPERCOM_COM" + CommPort);
			if (!string.IsNullOrEmpty(dev))
				return dev;
			return Path.DirectorySeparatorChar == '/' ? "/dev/ttyS" + (CommPort - 1) : "COM" + CommPort;
		}

		private void OpenDevice()
		{
			string dev = DevicePath();
			SerialPort sp = new SerialPort(dev);
			ApplySettings(sp);
			sp.Handshake = ToHandshake(m_Handshaking);
			sp.WriteTimeout = OutTimeOut;
			try
			{
				sp.Open();
				m_Serial = sp;
				return;
			}
			catch (Exception)
			{
				if (Path.DirectorySeparatorChar != '/' || !File.Exists(dev))
					throw;
			}
			// min 0 time 0 makes a read return at once, with 0 bytes when nothing is waiting.
			Process stty = Process.Start(new ProcessStartInfo("stty", "-F " + dev + " raw -echo min 0 time 0 " + sp.BaudRate) { UseShellExecute = false });
			stty.WaitForExit();
			m_Device = new FileStream(dev, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1);
		}

		private void ApplySettings(SerialPort sp)
		{
			string[] p = m_Settings.Split(',');
			sp.BaudRate = int.Parse(p[0].Trim());
			if (p.Length > 1)
			{
				switch (p[1].Trim().ToUpper())
				{
					case "E": sp.Parity = Parity.Even; break;
					case "O": sp.Parity = Parity.Odd; break;
					case "M": sp.Parity = Parity.Mark; break;
					case "S": sp.Parity = Parity.Space; break;
					default: sp.Parity = Parity.None; break;
				}
			}
			if (p.Length > 2)
				sp.DataBits = int.Parse(p[2].Trim());
			if (p.Length > 3)
			{
				// A decimal comma ("1,5") arrives as one more part.
				string stop = string.Join(".", p, 3, p.Length - 3).Trim();
				sp.StopBits = stop == "2" ? StopBits.Two : stop == "1.5" ? StopBits.OnePointFive : StopBits.One;
			}
		}

		private static Handshake ToHandshake(Handshaking h)
		{
			bool rts = (h & Handshaking.ctsrts) != 0;
			bool xon = (h & Handshaking.usexoff) != 0;
			return rts && xon ? Handshake.RequestToSendXOnXOff : rts ? Handshake.RequestToSend : xon ? Handshake.XOnXOff : Handshake.None;
		}

		private string SettingValue(string key)
		{
			foreach (string part in m_Settings.Split(';'))
			{
				string[] kv = part.Split(new[] { '=' }, 2);
				if (kv.Length == 2 && kv[0].Trim().Equals(key, StringComparison.OrdinalIgnoreCase))
					return kv[1];
			}
			return "";
		}

		private void Close()
		{
			Connect = false;
			// Under the lock that Poll runs in, so a read on another thread never meets a closed port.
			lock (m_Rx)
			{
				if (m_Serial != null)
					m_Serial.Close();
				if (m_Device != null)
					m_Device.Close();
				m_Serial = null;
				m_Device = null;
				m_Rx.Clear();
				m_XoffHeld = false;
				m_Open = false;
			}
		}
	}
}
