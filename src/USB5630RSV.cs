/*
 * Declares the native entry points of USB5630.DLL for a USB5630 device, plus the integer constants
 * that some of those calls take. Calibration and device-parameter calls take a device handle as an
 * IntPtr and report success as a bool. The file calls work as a group: USB5630_FILE_Create returns
 * a file handle, Read, Write, GetLength and SetOffset use that handle, and USB5630_FILE_Release
 * ends its use. With default marshaling, strings go to the DLL as ANSI and bool crosses as a
 * four-byte Win32 BOOL.
 */
using System;
using System.Runtime.InteropServices;


namespace Sys
{
	//------------------------------------------------------------------------------------
	//相同的枚举/结构体。

	public class USB5630RSV {

		/// <summary>
		/// Open modes passed as nOptMode to USB5630_FILE_Create. According to the notes on that
		/// parameter, values 1 to 4 decide whether an existing file makes the call fail, is
		/// replaced, or is opened.
		/// </summary>
		public const int USB5630_FILE_OPTMODE_CREATE_NEW		= 1 ;
		public const int USB5630_FILE_OPTMODE_CREATE_ALWAYS		= 2 ;
		public const int USB5630_FILE_OPTMODE_OPEN_EXISTING		= 3 ;
		public const int USB5630_FILE_OPTMODE_OPEN_ALWAYS		= 4 ;
		/// <summary>
		/// Base modes passed as nBaseMode to USB5630_FILE_SetOffset. The signed nOffsetBytes is
		/// counted from the start of the file, the current position or the end.
		/// </summary>
		public const int USB5630_FILE_BASEMODE_BEGIN			= 0 ;	//	文件开头
		public const int USB5630_FILE_BASEMODE_CURRENT			= 1 ;	//	当前位置
		public const int USB5630_FILE_BASEMODE_END				= 2 ;	//	文件尾部


		/// <summary>
		/// Unit codes passed as nUnitType to USB5630_AUX_GetCPUTime, ordered from finest (0) to
		/// coarsest (6).
		/// </summary>
		public const int USB5630_UNIT_TYPE_NS					= 0 ;	//	秒级单位：纳秒/微秒/毫秒/秒/分钟/小时/天
		public const int USB5630_UNIT_TYPE_US					= 1 ;
		public const int USB5630_UNIT_TYPE_MS					= 2 ;
		public const int USB5630_UNIT_TYPE_S					= 3 ;
		public const int USB5630_UNIT_TYPE_M					= 4 ;
		public const int USB5630_UNIT_TYPE_H					= 5 ;
		public const int USB5630_UNIT_TYPE_D					= 6 ;
		/// <summary>
		/// With this value the library picks the unit itself and reports its choice through
		/// pRetUnitType.
		/// </summary>
		public const int USB5630_UNIT_TYPE_AUTO					= 7 ;	//	自动选择：自动匹配以上秒级单位中的最优单位


		//------------------------------------------------------------------------------------
		//校准函数

		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_AI_SelfCal(
				IntPtr hDevice
				);// 0.与本模块有关的函数

		/// <summary>
		/// Each calibration call takes the device handle and returns a bool, so the caller has to
		/// test the result.
		/// </summary>
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_AO_EnableCal(
				IntPtr hDevice,
				bool bEnable
				);

		/// <summary>
		/// Sets a calibration offset for one channel, given as an unsigned integer.
		/// </summary>
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_AO_SetCalOffset(
				IntPtr hDevice,
				uint nChannel,
				uint nOffset
				);

		/// <summary>
		/// Sets a calibration gain for one channel, in the same form as the offset call.
		/// </summary>
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_AO_SetCalGain(
				IntPtr hDevice,
				uint nChannel,
				uint nGain
				);

		/// <summary>
		/// Byte arrays are blittable, so they are pinned and passed as pointers. Whatever the DLL
		/// writes into nOffset and nGain therefore appears in the caller's own arrays.
		/// </summary>
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_AO_ReadCalData(
				IntPtr hDevice,
				uint nChannel,
				byte[] nOffset,
				byte[] nGain,
				uint nSampRangeCount
				);

		/// <summary>
		/// Mirrors ReadCalData, but here the DLL reads the caller's nOffset and nGain arrays
		/// instead of filling them.
		/// </summary>
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_AO_WriteCalData(
				IntPtr hDevice,
				uint nChannel,
				byte[] nOffset,
				byte[] nGain,
				uint nSampRangeCount
				);




		//------------------------------------------------------------------------------------
		//外部参数 函数

		//! 获取物理序列号
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_DEV_GetPhysIdx(
				IntPtr hDevice,
				ref uint pPhysIdx
				);

		//! 设置物理序列号
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_DEV_SetPhysIdx(
				IntPtr hDevice,
				uint nPhysIdx
				);


		//! 获取DLL、Device驱动程序及Firmware版本
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_DEV_GetVersion(
				IntPtr hDevice,
				ref uint pDllVer,		//! DLL版本
				ref uint pDriverVer,	//! 驱动程序版本
				ref uint pFirmwareVer	//! Firmware版本
				);

		//! 获取序列号
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_DEV_GetSerialNum(
				IntPtr hDevice,
				ref uint pSerialNum
				);

		//! 获取用户PID
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_DEV_GetUserPID(
				IntPtr hDevice,
				ref uint pUserPID
				);

		//! 设置用户PID
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_DEV_SetUserPID(
				IntPtr hDevice,
				uint nUserPID
				);

		//------------------------------------------------------------------------------------
		//USB文件操作封装（涉及USB口读写文件部分）

		//! 创建（打开）采集数据文件
		[DllImport("USB5630.DLL")]
		public static extern IntPtr USB5630_FILE_Create(
				string strFileName,	//! 文件名
				int nOptMode		//! 操作模式（覆盖方式 or 创建新文件）
				//	USB5630_FILE_OPTMODE_CREATE_NEW	 	1 //!< 如果文件存在，则返回NULL , 失败。
				//	USB5630_FILE_OPTMODE_CREATE_ALWAYS 	2 //!< 无论文件是否存在，都会创造出一个新文件; 如果文件已经存在，会删除文件。
				//	USB5630_FILE_OPTMODE_OPEN_EXISTING 	3 //!< 如果文件存在，就打开它； 如果文件不存在，返回NULL , 失败。
				//	USB5630_FILE_OPTMODE_OPEN_ALWAYS 	4  //!< 如果文件存在，就打开它； 否则创建一个新文件。
				);

		//! 读取数据
		[DllImport("USB5630.DLL")]
		public static extern uint USB5630_FILE_Read(
				IntPtr hFile,			//! 文件句柄
				IntPtr pDataBuffer,		//! 读数据缓冲区
				uint nSizeBytes			//! 要读的字节数
				);

		//! 写入数据
		[DllImport("USB5630.DLL")]
		public static extern uint USB5630_FILE_Write(
				IntPtr hFile,			//! 文件句柄
				IntPtr pDataBuffer,		//! 写数据缓冲区
				uint nSizeBytes			//! 要写的字节数
				);

		//! 获取文件长度
		[DllImport("USB5630.DLL")]
		public static extern ulong USB5630_FILE_GetLength(
				IntPtr hFile	//! 文件句柄
				);

		//! 设置文件偏移
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_FILE_SetOffset(
				IntPtr hFile,	//! 文件句柄
				long nOffsetBytes,	//! 偏移字节数，负数向数据开始位置偏移，整数相反。
				int nBaseMode		//! 偏移基准模式，从  文件开头  当前位置  文件尾部 3种
				);

		//! 获取磁盘剩余空间
		[DllImport("USB5630.DLL")]
		public static extern ulong USB5630_FILE_GetDiskFreeBytes(
				string strDiskName		//! 磁盘名称
				);

		//! 释放文件句柄
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_FILE_Release(
				IntPtr hFile	//! 文件句柄
				);



		//------------------------------------------------------------------------------------
		//　辅助函数

		//! 抄自conio.h
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_AUX_kbhit();			//! 判定是否有键盘输入

		/// <summary>
		/// The key comes back as a signed byte, so codes above 127 read as negative numbers; for
		/// example, 0xE0 arrives as -32.
		/// </summary>
		[DllImport("USB5630.DLL")]
		public static extern sbyte USB5630_AUX_getch();			//! 获取按键输入信息

		/// <summary>
		/// Because the argument is a uint, the longest possible delay is 4,294,967,295
		/// microseconds, which is about 71.6 minutes.
		/// </summary>
		[DllImport("USB5630.DLL")]
		public static extern bool USB5630_AUX_DelayTime(		//! 以微秒为单位的程序延时
				uint nMicrosecond
				);


		//! CPU 超脱计数时间
		/*!
				...示： nUnitType 时间系数单位： S , mS , uS , nS , AUTO 自动选择 其中最优。
				...但nUnitType 指定单位并不一定是真实单位，可能会有差异，以实际为准。
				...pRetUnitType 真实时间系数
				...strUnitType 时间系数字符
		 */
		[DllImport("USB5630.DLL")]
		public static extern double USB5630_AUX_GetCPUTime(
				int nUnitType,		//! USB5630_UNIT_TYPE_NS    等共8种
				ref int pRetUnitType,
				ref sbyte strUnitType	//! 如果为AUTO 将返还合适的单位类型。
				);


	}
}
