/*
 * Exercises TSCom end to end: the RS-232 test has socat create a linked pty pair, and
 * SUPERCOM_COM7 and SUPERCOM_COM8 point two TSCom instances at its ends, while the TCP tests run
 * against a loopback TcpListener. Reception is always polled, through InBufferCount, Input or
 * InputString.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using SYRAVIO.Comm;
using Xunit;

public class TSComTests
{
	private static readonly Encoding Latin1 = Encoding.GetEncoding(28591);

	/// <summary>
	/// Makes at most 100 passes, sleeping 50 ms when nothing is buffered, so it gives up after
	/// about 5 seconds and may return fewer than count characters.
	/// </summary>
	private static string WaitInput(TSCom com, int count)
	{
		string s = "";
		for (int i = 0; i < 100 && s.Length < count; i++)
		{
			if (com.InBufferCount > 0)
				s += com.InputString;
			else
				Thread.Sleep(50);
		}
		return s;
	}

	[Fact]
	public void Rs232_BytesCrossAPtyPairBothWays()
	{
		string a = Path.Combine(Path.GetTempPath(), "tscom" + Guid.NewGuid().ToString("N") + "a");
		string b = a.Substring(0, a.Length - 1) + "b";
		Process socat = Process.Start(new ProcessStartInfo("socat", "pty,raw,echo=0,link=" + a + " pty,raw,echo=0,link=" + b) { UseShellExecute = false });
		try
		{
			// socat creates the links asynchronously, so this waits up to about 5 seconds for
			// both.
			for (int i = 0; i < 50 && !(File.Exists(a) && File.Exists(b)); i++)
				Thread.Sleep(100);
			Environment.SetEnvironmentVariable("SUPERCOM_COM7", a);
			Environment.SetEnvironmentVariable("SUPERCOM_COM8", b);
			// The index is zero-based: 7 opens COM8 (link b) and 6 opens COM7 (link a).
			TSCom machine = new TSCom(7, null, ComType.RS232, "9600,N,8,1");
			TSCom dnc = new TSCom(6, null, ComType.RS232, "9600,E,7,1");
			machine.PortOpen = true;
			dnc.PortOpen = true;
			Assert.True(dnc.PortOpen);
			Assert.Equal(0, dnc.InBufferCount);

			dnc.OutputString = "%\r\nO1000\r\nM30\r\n%\u00FF";
			Assert.Equal("%\r\nO1000\r\nM30\r\n%\u00FF", WaitInput(machine, 20));

			// 0x11 is DC1, and Poll stores every received byte, flow-control bytes included, so it
			// still reaches Input.
			machine.OutputString = "\u0011";
			for (int i = 0; i < 100 && dnc.InBufferCount == 0; i++)
				Thread.Sleep(50);
			Assert.Equal(new byte[] { 17 }, dnc.Input);
			Assert.Equal(0, dnc.InBufferCount);

			dnc.PortOpen = false;
			machine.PortOpen = false;
			Assert.False(dnc.PortOpen);
		}
		finally
		{
			socat.Kill();
			socat.WaitForExit();
		}
	}

	[Fact]
	public void Rs232_MissingDeviceLeavesPortClosed()
	{
		Environment.SetEnvironmentVariable("SUPERCOM_COM9", "/nonexistent/tty");
		TSCom com = new TSCom(8, null, ComType.RS232, "9600,N,8,1");
		// The path fails both SerialPort.Open and File.Exists, so OpenDevice rethrows before
		// m_Open is set.
		Assert.ThrowsAny<Exception>(() => com.PortOpen = true);
		Assert.False(com.PortOpen);
	}

	[Fact]
	public void Tcp_ClientConnectsExchangesAndSeesPeerClose()
	{
		TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
		listener.Start();
		// Port 0 lets the operating system pick a free port.
		int port = ((IPEndPoint)listener.LocalEndpoint).Port;
		TSCom com = new TSCom(0, null);
		com.CommPort = 1;
		com.ComType = ComType.ETHERNET_TCP;
		com.Settings = "IP=127.0.0.1;PORT=" + port;
		com.PortOpen = true;
		// No TcpClient exists yet, so Connect reads false.
		Assert.False(com.Connect);
		com.ConnectAddress = "127.0.0.1:" + port;
		com.ConnectTimeout = 5000;
		com.ConnectMode = ConnectMode.CONNECT_CLIENT;
		com.Connect = true;
		Assert.True(com.Connected);

		using (TcpClient peer = listener.AcceptTcpClient())
		{
			NetworkStream ns = peer.GetStream();
			com.OutputString = "R_FL\u0080";
			byte[] got = new byte[5];
			int n = 0;
			// NetworkStream.Read may return fewer bytes than requested.
			while (n < 5)
				n += ns.Read(got, n, 5 - n);
			Assert.Equal(Latin1.GetBytes("R_FL\u0080"), got);

			ns.Write(new byte[] { 0x10, 0x02, 0xE4 }, 0, 3);
			Assert.Equal("\u0010\u0002\u00E4", WaitInput(com, 3));
		}
		listener.Stop();
		// Once the peer closes, the socket polls readable with 0 bytes available, and Connected
		// drops it.
		for (int i = 0; i < 50 && com.Connected; i++)
			Thread.Sleep(50);
		Assert.False(com.Connected);
		com.PortOpen = false;
	}

	[Fact]
	public void Tcp_ConnectToClosedPortStaysDisconnected()
	{
		TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
		listener.Start();
		int port = ((IPEndPoint)listener.LocalEndpoint).Port;
		// Nothing listens on the freed port, so the connect attempt fails, and m_Tcp stays null.
		listener.Stop();
		TSCom com = new TSCom(0, null);
		com.ComType = ComType.ETHERNET_TCP;
		com.Settings = "IP=127.0.0.1;PORT=" + port;
		com.PortOpen = true;
		com.ConnectTimeout = 2000;
		com.Connect = true;
		Assert.False(com.Connected);
		Assert.Throws<InvalidOperationException>(() => com.OutputString = "x");
	}
}
