/*
 * Drives a scan module through two channels: the SCA1: device handle, used to open the module and
 * send a start command, and serial port COM3 at 9600 baud with 8 data bits, from which scanned
 * text arrives. Open needs both to succeed before ScanningStart does anything. Each DataReceived
 * event from the port stores the received text in a static field and raises DataReceive. Error
 * holds the message for the last outcome passed to GetError.
 */
using System;
using System.Runtime.InteropServices;
using System.IO.Ports;

namespace Lorberia
{
	/// <summary>
	/// 控制扫描模块sc1000的类
	/// scanparms:  9600 16,8
	/// SCA1
	/// </summary>
	public class Scanning
	{
		/// <summary>
		/// Outcome codes turned into text by GetError; used only inside this class.
		/// </summary>
		private enum ERROR
		{
			EROUTTIMER = 0X00,  //扫描超时
			ERCANTFINDSCA = 0X01,   //无法找到扫描模块
			ERCANTOPENSERIAL = 0X02, //无法打开串口
			EROK = 0X03,
			EROPNNING = 0X04,   //设备已经打开
			ERCLOSESCAERROR = 0X05, //关闭设备SCA1失败
			ERCLOSESERIALERROR = 0X06,  //关闭串口COM3失败
		}
		public delegate void eventhandle(object sender, EventArgs e);
		private event eventhandle m_dataReceive;
		private bool	m_IsOpen;
		/// <summary>
		/// Created with the object; Open re-creates it only if it has become null.
		/// </summary>
		private SerialPort m_port = new SerialPort();   
		private int m_handle = -1;
		private string m_strError = "成功";

		public event eventhandle DataReceive
		{
			add
			{
				this.m_dataReceive += value;
			}
			remove
			{
				this.m_dataReceive -= value;
			}
		}

		public bool IsOpen
		{
			get
			{
				return m_IsOpen;
			}
		}

		public string Error
		{
			
			get
			{
				return this.m_strError;
			}
		}

		/// <summary>
		/// Static, so every Scanning instance reports the text last received by any of them.
		/// </summary>
		private static string m_readData = "";
		public string Data
		{
			get
			{
				return m_readData;
			}
		}
		
		#region 以下为操作系统的基类调用
		[DllImport("coredll.dll", EntryPoint = "CreateFile")]
		private static extern int CreateFile(
				string strfile,
				uint dwDesiredAccess,
				uint dwShareMode,
				uint lpSecurityAttributes,
				uint dwCreationDisposition,
				uint dwFlagsAndAttributes,
				int hTemplateFile);
		[DllImport("coredll.dll", EntryPoint = "DeviceIoControl")]
		private static extern bool DeviceIoControl(
				int hDevice,
				uint dwIoControlCode,
				IntPtr ptr,
				uint nInBufferSize,
				IntPtr pout,
				uint dwOutLen,
				int dwreturn,
				IntPtr poa);

		[DllImport("coredll.dll", EntryPoint = "CloseHandle")]
		private static extern bool CloseHandle(int hDevice);
		#endregion ///<以上为操作系统的基类调用
		
		public Scanning()
		{}
		public Scanning(bool IsOpen)
		{
			if (IsOpen)
			{
				Open();
			}
		}

		/// <summary>
		/// Maps an outcome to the message shown through Error; a value outside the enum leaves the
		/// previous message in place.
		/// </summary>
		private void GetError(ERROR dwerr)
		{
			if (dwerr == ERROR.EROUTTIMER)
			{
				this.m_strError = "扫描超时";
				return;
			}
			else if (dwerr == ERROR.ERCANTFINDSCA)
			{
				this.m_strError = "无法打开设备SCA";
			}
			else if (dwerr == ERROR.ERCANTOPENSERIAL)
			{
				this.m_strError = "无法打开串口";
			}
			else if (dwerr == ERROR.EROK)
			{
				this.m_strError = "成功";
			}
			else if (dwerr == ERROR.EROPNNING)
			{
				this.m_strError = "设备已经被打开，无法重复打开";
			}
			else if (dwerr == ERROR.ERCLOSESCAERROR)
			{
				this.m_strError = "关闭设备SCA失败";
			}
			else if (dwerr == ERROR.ERCLOSESERIALERROR)
			{
				this.m_strError = "关闭串口失败";
			}



		}

		public bool Open()
		{
			if (this.m_IsOpen)
			{
				this.GetError(ERROR.EROPNNING);
				return false;
			}
			// Same access, no-sharing and open-existing flags as the other devices; -1 means the
			// module could not be opened.
			this.m_handle = CreateFile("SCA1:", 0xC0000000, 0, 0, 0x03, 0, 0);
			if (this.m_handle == -1)
			{
				this.m_IsOpen = false;
				this.GetError(ERROR.ERCANTFINDSCA);
				return false;
			}
			//自动打开串口
			if (this.m_port == null)
			{
				this.m_port = new SerialPort();
			}
			this.m_port.BaudRate = 9600;
			this.m_port.DataBits = 8;
			this.m_port.PortName = "COM3:";
			// SerialPort.Open throws on failure, for example when the port is missing or busy; the
			// SCA1 handle is then closed and the exception passed on to the caller.
			try
			{
				this.m_port.Open();
			}
			catch
			{
				Scanning.CloseHandle(this.m_handle);
				throw;
			}

			// The handler is attached after Open, once however often the port is reopened; if
			// Open fails via exception, the SCA1 handle is closed again and m_IsOpen remains false.
			this.m_port.DataReceived -= new SerialDataReceivedEventHandler(m_port_DataReceived);
			this.m_port.DataReceived += new SerialDataReceivedEventHandler(m_port_DataReceived);
			if (this.m_port.IsOpen)
			{
				this.GetError(ERROR.EROK);
				this.m_IsOpen = true;
				return true;
			}
			else
			{
				this.GetError(ERROR.ERCANTOPENSERIAL);
				this.m_IsOpen = false;
				return false;
			}
		}

		/// <summary>
		/// SerialPort raises this on a pool thread, so DataReceive subscribers run off the caller's
		/// thread.
		/// </summary>
		void m_port_DataReceived(object sender, SerialDataReceivedEventArgs e)
		{
			// ReadExisting returns only what is buffered so far, so one scan may arrive over
			// several events, each replacing m_readData.
			m_readData = this.m_port.ReadExisting();
			if (this.m_dataReceive != null)
			{
				this.m_dataReceive(null, null);
			}
		}

		public void ScanningStart()
		{
			if (this.m_IsOpen)
			{
				// Control code 1282 is sent with no buffers and its result is ignored; nothing is
				// sent unless Open succeeded.
				Scanning.DeviceIoControl(this.m_handle, 1282, IntPtr.Zero, 0, IntPtr.Zero, 0, 0, IntPtr.Zero);
			}
		}

		public bool Close()
		{
			bool bClosed = false;
			// Returns true only when the port was open and got closed; a failed CloseHandle only
			// changes Error.
			if (this.m_IsOpen && this.m_handle != -1)
			{
				bClosed = Scanning.CloseHandle(this.m_handle);
				if (bClosed == false)
				{
					this.GetError(ERROR.ERCLOSESCAERROR);
				}
				// m_IsOpen is cleared only in this branch, so it stays set when the port was
				// already closed.
				if (this.m_port != null && this.m_port.IsOpen)
				{
					this.m_port.Close();
					this.m_IsOpen = false;
					return true;
				}
			}
			return false;
		}
	}
}
