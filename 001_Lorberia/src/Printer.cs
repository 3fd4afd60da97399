using System;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Drawing.Imaging;


namespace Lorberia
{
	/// <summary>
	/// 打印机控制类
	/// 种类：本系统所打印机是日本通讯终端公司开发的热敏打印机
	///       串口输出，速度：19200 数据位： 8位 检验： 无 流量控制: 无 停止位： 1位
	///       模拟打印纸滚筒的直径为 65 mm, 纸宽90mm
	/// driver name:    PRT1:
	/// </summary>
	public class Printer
	{
		/// <summary>
		/// Printer操作命令
		/// 灰度设置命令，
		/// 步骤1命令，巡纸命令，
		/// 两行间隔设置
		/// 换行单条命令，
		/// 转至下一页命令
		/// 单条文字输出命令
		/// 单条位图输出命令
		/// </summary>
		private enum Command
		{ 
			SETSPEED = 0x500,///< 设置灰度命令
			STEP = 0x501,    ///< 走纸命令
			WRITESTRING = 0x503,///<写字符串命令
			SETSPACE = 0x504,///<设置行间距命令
			WRITEANDRETURN = 0x505,///<写一行字符后换行命令
			GOTONEXTMARK = 0x506,///<跳到下一页起点命令
			PRINTIMAGE = 0x507///<打印位图命令
		};
		private bool	m_IsOpen;///< 串口设备是否打开
		public bool IsOpen
		{
			get
			{
				return (this.m_IsOpen);
			}
		}
		private int m_handle = -1;///< 串口设备句柄
		private string m_strError = "";///< Error信息，MessageBox显示用

		#region 以下为对windows CE设备基类的调用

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
				[MarshalAs(UnmanagedType.LPWStr)] string data,
				uint nInBufferSize,
				IntPtr pOut,
				uint dwOutLen,
				out int dwreturn,
				IntPtr poa);

		[DllImport("coredll.dll", EntryPoint = "DeviceIoControl")]
		private static extern bool DeviceIoControl(
				int hDevice,
				uint dwIoControlCode,
				IntPtr pIn,
				uint nInBufferSize,
				IntPtr pOut,
				uint dwOutLen,
				out int dwreturn,
				IntPtr poa);
		/// <summary>
		/// Closes an open object handle.
		/// </summary>
		/// <param name="hDevice">Handle to an open object.</param>
		/// <returns></returns>
		[DllImport("coredll.dll", EntryPoint = "CloseHandle")]
		private static extern bool CloseHandle(
				int hDevice);

		#endregion ///< 以上定为对WINDOWS CE设备基类的调用

		/// <summary>
		/// Constructor
		/// 
		/// </summary>
		public Printer()
		{
		}
		/// <summary>
		/// Constructor
		/// 可选择(bool IsOpen)打开或者不打开设备
		/// </summary>
		/// <param name="IsOpen"></param>
		public Printer(bool IsOpen)
		{
			// Failure to open is silent here; callers must check IsOpen afterwards.
			if (IsOpen)
			{
				this.Open();
			}
		}
		/// <summary>
		/// 打开设备
		/// </summary>
		/// <returns></returns>
		public bool Open()
		{
			// Read and write access, no sharing and open-existing; a second open of PRT1: while
			// held may fail and yields -1, so an open printer is not opened again.
			if (this.m_IsOpen)
			{
				return false;
			}
			this.m_handle = Printer.CreateFile("PRT1:", 0xC0000000, 0x0, 0x0, 0x03, 0x0, 0);
			if (this.m_handle == -1)
			{
				this.m_IsOpen = false;
				return false;
			}
			else
			{
				this.m_IsOpen = true;
				return true;
			}
		}
		
		/// <summary>
		/// Closes an open object handle.
		/// </summary>
		/// <returns></returns>
		public bool Close()
		{
			if (this.m_handle == -1)
			{
				return  false;
			}
			bool bClosed = Printer.CloseHandle(this.m_handle);
			this.m_handle = -1;
			this.m_IsOpen = false;
			return bClosed;

		}
		
		/// <summary>
		/// 获取设备错误信息
		/// </summary>
		/// <param name="uError">错误编号</param>
		/// <returns>操作是否成功</returns>
		private bool GetError(int uError)
		{
			// Codes 2 and 3 set a message; any other unknown code, including 0 when the driver
			// writes nothing, returns false with "操作失败".
			switch (uError)
			{
				case 0x01:
					this.m_strError = "成功";
					return true;
				case 0x02:
					this.m_strError = "缺纸";
					return false;
				case 0x03:
					this.m_strError = "温度过高";
					return false;
			}
			this.m_strError = "操作失败";
			return false;
		}

		public string Error
		{

			get
			{
				return this.m_strError;
			}
		}
		
		/// <summary>
		/// 设置灰度
		/// </summary>
		/// <param name="uLevel"></param>
		/// <returns></returns>
		public bool SetGrayLevel(uint uLevel)
		{
			int status = 0;
			return this.m_handle != -1 &&
				Printer.DeviceIoControl(this.m_handle, (uint)Command.SETSPEED, "", uLevel, IntPtr.Zero, 0, out status, IntPtr.Zero);
		}
		
		/// <summary>
		/// 走纸
		/// </summary>
		/// <param name="uStep"></param>
		/// <returns></returns>
		public bool Step(uint uStep)
		{
			int status = 0;
			if (this.m_handle != -1)
			{
				// The DeviceIoControl result is ignored; success depends only on the status code
				// written to status, where 1 means success.
				Printer.DeviceIoControl(this.m_handle, (uint)Command.STEP, "", uStep, IntPtr.Zero, 0x0, out status, IntPtr.Zero);
				return this.GetError(status);
			}
			else
			{
				return false;
			}
		}
		
		/// <summary>
		/// 设置行间距
		/// </summary>
		/// <param name="uSpace"></param>
		/// <returns></returns>
		public bool SetSpace(uint uSpace)
		{
			int status = 0;
			return this.m_handle != -1 &&
				Printer.DeviceIoControl(this.m_handle, (uint)Command.SETSPACE, "", uSpace, IntPtr.Zero, 0x0, out status, IntPtr.Zero);
		}
		
		/// <summary>
		/// 跳到下一页起点
		/// </summary>
		/// <returns></returns>
		public bool ToNextPage()
		{
			int status = 0;
			if (this.m_handle != -1)
			{
				Printer.DeviceIoControl(this.m_handle, (uint)Command.GOTONEXTMARK, "", 0x0, IntPtr.Zero, 0x0, out status, IntPtr.Zero);
				return this.GetError(status);
			}
			return false;
		}
		
		/// <summary>
		/// 换行
		/// </summary>
		/// <returns></returns>
		public bool ReturnToNextLine()
		{
			int status = 0;
			if (this.m_handle != -1)
			{
				Printer.DeviceIoControl(this.m_handle, (uint)Command.WRITEANDRETURN, "", 0x0, IntPtr.Zero, 0x0, out status, IntPtr.Zero);
				return this.GetError(status);
			}
			else
			{
				return false;
			}
		}

		/// <summary>
		/// 输入字符串
		/// </summary>
		/// <param name="str"></param>
		/// <param name="uFontHeight"></param>
		/// <returns></returns>
		public bool WriteString(string str, uint uFontHeight)
		{
			int status = 0;
			if (this.m_handle != -1)
			{
				// The font height travels in the output-length argument and the character count in
				// the input-size argument; the driver reads them from these positions.
				Printer.DeviceIoControl(this.m_handle, (uint)Command.WRITESTRING, str, (uint)str.Length, IntPtr.Zero, uFontHeight, out status, IntPtr.Zero);
				return this.GetError(status);
			}
			else
			{
				return false;
			}
		}
		
		/// <summary>
		/// 打印位图，参数必须为16位灰度图，高度不做限制，宽度必须是3的倍数
		/// </summary>
		/// <param name="img"></param>
		/// <returns></returns>
		public bool PrintImage(Image img)
		{
			// The image is drawn on a white copy 384 pixels wide, the printer's line, scaled down
			// to that width if wider; the copy is unlocked and disposed after use.
			Bitmap src = new Bitmap(384, img.Width > 384 ? img.Height * 384 / img.Width : img.Height);
			using (Graphics g = Graphics.FromImage(src))
			{
				g.Clear(Color.White);
				g.DrawImage(img, 0, 0, Math.Min(img.Width, 384), src.Height);
			}
			Rectangle rect = new Rectangle(0,0,384,src.Height);
			// Mono's GDI+ cannot lock as Format16bppRgb565, so the 32-bit pixels are packed to RGB565 in place.
			BitmapData bmpData = src.LockBits(rect,ImageLockMode.ReadWrite,PixelFormat.Format32bppRgb);
			IntPtr ptr = bmpData.Scan0;
			for (int i = 0; i < 384 * src.Height; i++)
			{
				int p = Marshal.ReadInt32(ptr, i * 4);
				Marshal.WriteInt16(ptr, i * 2, (short)(((p >> 8) & 0xF800) | ((p >> 5) & 0x7E0) | ((p >> 3) & 0x1F)));
			}
			int status = 0;

			if (this.m_handle != -1)
			{
				// The input length is taken as 384 times the height, while a 384-pixel
				// Format16bppRgb565 row occupies two bytes per pixel, so this count is half the
				// locked byte size unless the stride differs.
				Printer.DeviceIoControl(this.m_handle, (uint)Command.PRINTIMAGE, ptr,(uint)(384 * src.Height), IntPtr.Zero, 0x0, out status, IntPtr.Zero);
				src.UnlockBits(bmpData);
				src.Dispose();
				return this.GetError(status);
			}
			else
			{
				src.UnlockBits(bmpData);
				src.Dispose();
				return false;
			}
		}

	}
}
