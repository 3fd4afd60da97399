/*
 * Reads tag data from the RFD1: device, either on demand through Read or continuously on a
 * background thread started by Open(true). Each ten-byte read has bytes 2 to 4 decoded into the
 * text kept in m_strRead, which Data, Data10 and DataSpace all slice. After each decoded loop
 * read, DataReceive subscribers are raised from the read thread with null sender and arguments.
 * Close clears m_thread so the loop stops once its current ReadFile returns.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;

namespace Lorberia
{
	public class RFID
	{
		public delegate void eventhandle(object sender, EventArgs e);
		/// <summary>
		/// Backing delegate for DataReceive; it is invoked from the DoWork thread, so handlers run
		/// off the caller's thread.
		/// </summary>
		private event eventhandle m_dataReceive;
		private bool	m_IsOpen;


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

		#region windows 基类接口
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
				[MarshalAs(UnmanagedType.LPArray)]
					byte[] lpOutBuffer,
				uint dwOutLen,
				out int dwreturn,
				IntPtr poa);
		[DllImport("coredll.dll", EntryPoint = "ReadFile")]
		private static extern bool ReadFile(
				int hDevice, 
				[MarshalAs(UnmanagedType.LPArray)]
					byte[] lpOutBuffer, 
				uint dwWaitRead,
				out int dwread,
				IntPtr ptr);

		[DllImport("coredll.dll", EntryPoint = "CloseHandle")]
		private static extern bool CloseHandle(
				int hDevice);

		#endregion ///< 以上为Windows 基类接口
		public string Data
		{
			get
			{
				return m_strRead;
			}
		}

		public string Data10
		{
			get
			{
				// Empty until a successful read.
				return this.m_strRead.Substring(0, Math.Min(10, this.m_strRead.Length));
			}
		}

		public string DataSpace
		{
			get
			{
				// The last ten characters are the "ddd,ddddd" part preceded by one space; empty until a
				// successful read.
				return this.m_strRead.Substring(Math.Max(0, this.m_strRead.Length - 10));
			}
		}

		public bool IsOpen
		{
			get
			{
				return this.m_IsOpen;
			}
		}


		private int m_handle = -1;
		private byte[] m_buf = new byte[16];
		private string m_strRead = "";
		/// <summary>
		/// Identity of the running read loop; DoWork keeps looping only while this still refers to
		/// its own thread.
		/// </summary>
		private Thread m_thread;
		public RFID()
		{ }
		public RFID(bool IsOpen)
		{
			if (IsOpen)
			{
				Open(false);
			}
		}

		public bool Open(bool bIsLoop)
		{
			// A second Open while open is refused, so no handle or read thread is left behind.
			if (this.m_IsOpen)
			{
				return false;
			}
			// Read and write access, no sharing, open existing; -1 marks failure.
			this.m_handle = RFID.CreateFile("RFD1:", 0xC0000000, 0, 0, 0x03, 0, 0);
			if (this.m_handle == -1)
			{
				this.m_IsOpen = false;
				return false;
			}
			this.m_IsOpen = true;
			if (bIsLoop == true)
			{
				// The loop ends once Close has let go of its thread.
				this.m_thread = new Thread(new ThreadStart(DoWork));
				this.m_thread.Start();
			}
			return true;
		}

		private void DoWork()
		{
			byte[] buff = new byte[10];
			int dwRead = 0;
			while (this.m_thread == Thread.CurrentThread)
			{
				// The thread is checked again after ReadFile returns, so a read completing after
				// Close neither overwrites m_strRead nor raises the event.
				if (RFID.ReadFile(this.m_handle, buff, 10, out dwRead, IntPtr.Zero) == true && this.m_thread == Thread.CurrentThread)
				{
					// Bytes 2 to 4 give a 24-bit number and its two parts, e.g. bytes 01 02 03
					// give 66051, formatted "0000066051    001,00515".
					m_strRead = string.Format("{0:D10}    {1:D3},{2:D5}",buff[2]*0x10000+buff[3]*0x100+buff[4],buff[2],buff[3]*0x100+buff[4]);
					if (m_dataReceive != null)
					{
						m_dataReceive(null, null);
					}
				}
			}
		}

		public bool Read()
		{
			byte[] buff = new byte[10];
			int dwRead = 0;
			// Decodes like the loop; on failure m_strRead keeps its previous value.
			if (RFID.ReadFile(this.m_handle, buff, 10, out dwRead, IntPtr.Zero) == true)
			{
				m_strRead = string.Format("{0:D10}    {1:D3},{2:D5}", buff[2] * 0x10000 + buff[3] * 0x100 + buff[4], buff[2], buff[3] * 0x100 + buff[4]);
				return true;
			}
			else
			{
				return false;
			}

		}

		public bool Close()
		{
			if (this.m_handle != -1)
			{
				this.m_IsOpen = false;
				// Clearing m_thread before closing the handle is what ends the DoWork loop.
				this.m_thread = null;
				bool bClosed = RFID.CloseHandle(this.m_handle);
				this.m_handle = -1;
				return bClosed;
			}
			return false;
		}
	}
}
