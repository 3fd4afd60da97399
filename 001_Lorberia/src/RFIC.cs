/*
 * Drives a contactless card reader through a device file: Open gets a handle from CreateFile, and
 * each operation fills a marshalled request struct, sends it with DeviceIoControl under a code
 * from Command, then copies or decodes the bytes written back. Search, purse, single-block and
 * sector-read requests share one RCDATA instance and the 256-byte m_buf, while multi-block,
 * sector-write and key-change requests build their own struct on each call. Open must succeed
 * before any operation, because every operation throws while the device is closed and the shared
 * struct's arrays are created only in Open. Each outcome is left as text in Error: a success text,
 * a validation message, or the message GetError picks from the returned count after a failed
 * request.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;

namespace Lorberia
{
    /// <summary>
    /// 封装非接触式读卡器操作类
    /// </summary>
    public class RFIC
    {
        /// <summary>
        /// IO控制码结构
        /// </summary>
        private enum Command
        {
            /// <summary>
            /// Each member is cast to uint and passed unchanged as dwIoControlCode, so editing a
            /// value changes which request the device receives; the members are not in numeric
            /// order.
            /// </summary>
            SEARCH = 0x20,//寻卡
            INITWALLET = 0x24,//钱包初始化
            INCREASE = 0x26,//钱包增值
            DECREASE = 0x27,//钱包减值
            READWALLET = 0x25,//读取钱包数据
            BACKUPWALLET = 0x28,//钱包备份与恢复
            READBLOCK = 0x21,//读取块
            WRITEBLOCK = 0x23,//写块
            WRITEKEY = 0x2A,//修改密码
            /// <summary>
            /// Both ReadSector overloads send the shared RCDATA under READSECTOR, while the two
            /// WriteSector overloads send different structs, RCDATAWRITESTRING and RCDATAWRITE,
            /// under the one WRITESECTOR code.
            /// </summary>
            READSECTOR = 0x03,//卡片读
            WRITESECTOR = 0x05,//卡片写
            READMULTIBLOCKS = 0x07,//读多块数据
            WRITEMULTIBLOCKS = 0x06,//写多块数据
        }
        /// <summary>
        /// 读 写的数据结构
        /// </summary>
        public struct RCDATA
        {
            /// <summary>
            /// 密码A或B
            /// </summary>
            public byte keymode;
            /// <summary>
            /// 块
            /// </summary>
            public byte block;
            /// <summary>
            /// 扇区
            /// </summary>
            public byte sector;
            /// <summary>
            /// 转 存的块
            /// </summary>
            public byte newblock;
            /// <summary>
            /// 密码
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 6)]
            public byte[] key;
            /// <summary>
            /// 新密码
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 6)]
            public byte[] newkey;
            /// <summary>
            /// 表示钱包的金额 
            /// </summary>
            public uint unlMoney;
            /// <summary>
            /// 表示16字节的数据
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 16)]
            public byte[] subject;
        }
        /// <summary>
        /// 批量读数据结构
        /// </summary>
        public struct RCDATAMULTIBLOCKS
        {
            /// <summary>
            /// 密码A或B
            /// </summary>
            public byte keymode;
            /// <summary>
            /// 密码
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 6)]
            public byte[] key;
            /// <summary>
            /// 块数
            /// </summary>
            public byte nCountBlock;
            /// <summary>
            /// 每块16字节的数据
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3584)]
            public byte[] subject;
            /// <summary>
            /// 块编号
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 256)]
            public byte[] blocks;
        }
        /// <summary>
        /// 写密码数据
        /// </summary>
        public struct RCDATAPASSWORD
        {
            /// <summary>
            /// 密码A或B
            /// </summary>
            public byte keymode;
            /// <summary>
            /// The current 6-byte key; ChangeKey throws unless the caller passes exactly 6 bytes.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 6)]
            public byte[] key;
            /// <summary>
            /// The sector whose keys and control bytes are replaced, copied from ChangeKey's Sector
            /// argument.
            /// </summary>
            public byte sector;
            /// <summary>
            /// The replacement key A, exactly 6 bytes; ChangeKey throws on any other length.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 6)]
            public byte[] keyA;
            /// <summary>
            /// The replacement key B, under the same 6-byte rule as keyA.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 6)]
            public byte[] keyB;
            /// <summary>
            /// Four control bytes sent with the new keys; ChangeKey throws unless exactly 4 are
            /// given.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
            public byte[] control;

        }

        /// <summary>
        /// 写数据
        /// </summary>
        public struct RCDATAWRITE
        {
            /// <summary>
            /// 密码A或B
            /// </summary>
            public byte keymode;
            /// <summary>
            /// The sector number, passed through from WriteSector without a range check.
            /// </summary>
            public byte sector; 
            /// <summary>
            /// The block to start at, passed through unchanged from WriteSector.
            /// </summary>
            public byte StartBlock;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 6)]
            public byte[] key;
            /// <summary>
            /// The number of bytes to write; a single byte, so WriteSector caps it at 255.
            /// </summary>
            public byte nLength;
            /// <summary>
            /// WriteSector always creates this array at 256 bytes, copies up to 256 caller bytes
            /// from index 0 and leaves the rest zero.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 256)]
            public byte[] subject;
        }
        /// <summary>
        /// 写字符串结构
        /// </summary>
        public struct RCDATAWRITESTRING
        {
            /// <summary>
            /// 密码A或B
            /// </summary>
            public byte keymode;
            /// <summary>
            /// The sector number from WriteSector's string overload.
            /// </summary>
            public byte sector;
            /// <summary>
            /// The start block, passed through unchanged.
            /// </summary>
            public byte StartBlock;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 6)]
            public byte[] key;
            /// <summary>
            /// The text length in bytes, two per character: 20 for a 10-character string, 240 when
            /// a long string is cut to 120 characters.
            /// </summary>
            public byte nLength;
            /// <summary>
            /// Holds 128 UTF-16 characters as their 256 bytes (Mono marshals a char array one byte a character).
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 256)]
            public byte[] subject;
        };

        #region coredll.dll
        /// <summary>
        /// 打开操作设备
        /// </summary>
        [DllImport("coredll.dll")]
        private static extern int CreateFile(string strfile, uint dwDesiredAccess, uint dwShareMode, uint lpSecurityAttributes, uint dwCreationDisposition, uint dwFlagsAndAttributes, int hTemplateFile);
        /// <summary>
        /// 发送设备控制
        /// </summary>
        [DllImport("coredll.dll")]
        private static extern bool DeviceIoControl(
            int hDevice,
            uint dwIoControlCode,
            ref RCDATA data,
            uint nInBufferSize,
            [MarshalAs(UnmanagedType.LPArray)]
            byte[] lpOutBuffer,
            uint dwOutLen,
            out int dwreturn,
            IntPtr poa
            );

        /// <summary>
        /// Overload used by ChangeKey: the RCDATAPASSWORD goes in by reference, the reply lands in
        /// lpOutBuffer and its byte count comes back in dwreturn.
        /// </summary>
        [DllImport("coredll.dll")]
        private static extern bool DeviceIoControl(
        int hDevice, uint dwIoControlCode,
        ref RCDATAPASSWORD data,
        uint nInBufferSize,
        [MarshalAs(UnmanagedType.LPArray)]
            byte[] lpOutBuffer, uint dwOutLen,
        out int dwreturn,
        IntPtr poa
        );
        /// <summary>
        /// Overload used by the byte-array WriteSector; the overloads differ only in the struct
        /// type, so the type of the ref argument picks which one is called.
        /// </summary>
        [DllImport("coredll.dll")]
        private static extern bool DeviceIoControl(
        int hDevice, uint dwIoControlCode,
        ref RCDATAWRITE data,
        uint nInBufferSize,
        [MarshalAs(UnmanagedType.LPArray)]
            byte[] lpOutBuffer, uint dwOutLen,
        out int dwreturn,
        IntPtr poa
        );
        /// <summary>
        /// 写字符串操作
        /// </summary>
        [DllImport("coredll.dll")]
        private static extern bool DeviceIoControl(
        int hDevice, uint dwIoControlCode,
        ref RCDATAWRITESTRING data,
        uint nInBufferSize,
        [MarshalAs(UnmanagedType.LPArray)]
            byte[] lpOutBuffer, uint dwOutLen,
        out int dwreturn,
        IntPtr poa
        );
        /// <summary>
        /// 读写多个块操作命令
        /// </summary>
        [DllImport("coredll.dll")]
        private static extern bool DeviceIoControl(
        int hDevice, uint dwIoControlCode,
        ref RCDATAMULTIBLOCKS data,
        uint nInBufferSize,
        [MarshalAs(UnmanagedType.LPArray)]
            byte[] lpOutBuffer, uint dwOutLen,
        out int dwreturn,
        IntPtr poa
        );

        /// <summary>
        /// 关闭操作设备
        /// </summary>
        [DllImport("coredll.dll")]
        private static extern bool CloseHandle(int hDevice);

        #endregion

        /// <summary>
        /// 设备是否被打开
        /// </summary>
        private bool m_IsOpen = false;
        /// <summary>
        /// 多读数据函数
        /// </summary>
        /// <param name="keyMode">密码A或B</param>
        /// <param name="key">密码</param>
        /// <param name="bufBlocks">块缓冲</param>
        /// <param name="nInCountBlocks">块数</param>
        /// <param name="bufSubject">读到的数据</param>
        /// <param name="nOutlength">数据大小</param>
        /// <param name="nReadLen">实际读取的数据大小</param>
        /// <returns></returns>
        public bool ReadMultiBlocks(byte keyMode, byte[] key, byte[] bufBlocks, int nInCountBlocks, 
            byte[] bufSubject, int nOutlength, out int nReadLen)
        {
            // The open check comes first, so a closed reader throws before any argument is looked
            // at; m_strError is set too, so Error reports it as well.
            if (m_IsOpen)
            {
                // Assigned here so that the early return for too many blocks still leaves nReadLen
                // at 0.
                nReadLen = 0;
                // A fresh struct per call, so multi-block requests never change the shared
                // m_rcdata.
                RCDATAMULTIBLOCKS block = new RCDATAMULTIBLOCKS();
                // The arrays are created at exactly their SizeConst lengths, 256, 6 and 3584, so
                // the struct marshals to its fixed layout.
                block.blocks = new byte[256];
                block.key = new byte[6];
                // 14 × 16 × 16 = 3584 bytes, room for 224 blocks of 16 bytes, which matches the
                // SizeConst of subject.
                block.subject = new byte[14 * 16 * 16];
                block.keymode = keyMode;
                // A wrong key length throws, while the block-count check below only returns false
                // and sets a message; a null key throws when Length is read.
                if (key.Length != 6)
                    throw new Exception("密码必须是6位");
                // The key bytes go into the struct's own array, so the request does not depend on
                // the caller's array after this point.
                for (int i = 0; i < 6; i++)
                {
                    block.key[i] = key[i];
                }
                // Up to 256 block numbers fit; any more returns false before anything is sent.
                if (bufBlocks.Length > 256)
                {
                    m_strError = "块数太多，必须小于256块";
                    return false;
                }
                // Copies from index 0; entries past bufBlocks.Length stay 0.
                bufBlocks.CopyTo(block.blocks, 0);
                // The cast keeps only the low 8 bits, so 300 reaches the driver as 44.
                block.nCountBlock = (byte)nInCountBlocks;
                // The read data goes straight into the caller's bufSubject with nOutlength as its
                // size, and nReadLen receives the byte count the driver reports.
                if (DeviceIoControl(m_handle, (uint)Command.READMULTIBLOCKS,
                    ref block, sizeof(byte), bufSubject, (uint)nOutlength, out nReadLen, IntPtr.Zero))
                {
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    // After a failed request, nReadLen is what GetError uses to pick the message.
                    GetError(nReadLen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            // Reached only when DeviceIoControl returned false.
            return false;
        }

        /// <summary>
        /// 写多个块
        /// </summary>
        /// <param name="key">密码</param>
        /// <param name="keyMode">密码A或B</param>
        /// <param name="bufSubject"></param>
        /// <param name="bufBlocks"></param>
        /// <param name="nInCountBlocks"></param>
        /// <param name="nWrittenLen"></param>
        /// <returns></returns>
        public bool WriteMultiBlocks(byte[] key, byte keyMode, byte[] bufSubject, byte[] bufBlocks, int nInCountBlocks, out int nWrittenLen)
        {
            // Set before the open check, so every return that does not come from DeviceIoControl
            // leaves nWrittenLen at 0.
            nWrittenLen = 0;
            if (m_IsOpen)
            {
                RCDATAMULTIBLOCKS block = new RCDATAMULTIBLOCKS();
                block.blocks = new byte[256];
                block.key = new byte[6];
                block.subject = new byte[14 * 16 * 16];
                block.keymode = keyMode;
                if (key.Length != 6)
                    throw new Exception("密码必须是6位");
                for (int i = 0; i < 6; i++)
                {
                    block.key[i] = key[i];
                }
                // Data over 3584 bytes returns false; shorter data is followed by zeros up to the
                // full 3584.
                if (bufSubject.Length > 14 * 16 * 16)
                {
                    m_strError = "数据太大无法保存，数据必须小于等于215*16字节";
                    return false;
                }
                bufSubject.CopyTo(block.subject, 0);
                // This check runs after the data has been copied; either size limit ends the call
                // with false and its own message, and nothing is sent.
                if (bufBlocks.Length > 256)
                {
                    m_strError = "块数太多，必须小于256块";
                    return false;
                }
                bufBlocks.CopyTo(block.blocks, 0);
                block.nCountBlock = (byte)nInCountBlocks;
                // The reply lands in the shared m_buf and is not handed back; the caller gets only
                // the count in nWrittenLen.
                if (DeviceIoControl(m_handle, (uint)Command.WRITEMULTIBLOCKS,
                    ref block, sizeof(byte), m_buf, 1024, out nWrittenLen, IntPtr.Zero))
                {
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    // nWrittenLen becomes the code GetError uses to pick the message.
                    GetError(nWrittenLen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            return false;
        }
        /// <summary>
        /// 寻卡
        /// </summary>
        /// <param name="str">卡的编码</param>
        /// <returns>返回成功&失败</returns>
        public bool SearchCard(out string str)
        {
            // Stays empty unless the search succeeds.
            str = "";
            if (m_IsOpen)
            {
                int nlen = 0;
                // The shared m_rcdata is passed with an input size of 0, and the reply is written
                // into m_buf with its byte count in nlen.
                if (DeviceIoControl(m_handle, (uint)Command.SEARCH,
                    ref m_rcdata, 0, m_buf, 1024, out nlen, IntPtr.Zero))
                {
                    // Only the first four bytes form the card number, two hex digits each, so the
                    // bytes 0x0A,0x1B,0x02,0xFF give "0A1B02FF".
                    for (int i = 0; i < 4; i++)
                    {
                        str += string.Format("{0:X2}", m_buf[i]);
                    }
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    // The returned length is the code for GetError.
                    GetError(nlen);
                }
            }
            else
            {
                m_strError = "设备未被打开";
                throw new Exception("请先打开设备！");
            }
            return false;
        }
        /// <summary>
        /// 寻卡
        /// </summary>
        /// <param name="buf">缓冲</param>
        /// <param name="nOutLen">缓冲大小</param>
        /// <param name="nlen">卡的编号</param>
        /// <returns>返回成功&失败</returns>
        public bool SearchCard(byte[] buf, int nOutLen, out int nlen)
        {
            if (m_IsOpen)
            {
                nlen = 0;
                // The reply lands in m_buf first and is copied to the caller only on success.
                if (DeviceIoControl(m_handle, (uint)Command.SEARCH,
                    ref m_rcdata, 0, m_buf, 1024, out nlen, IntPtr.Zero))
                {
                    // The loop runs over all nlen returned bytes but copies only indexes below
                    // nOutLen, so the caller gets min(nlen, nOutLen) bytes: with nlen 7 and
                    // nOutLen 4, bytes 0 to 3 are copied; buf must be at least that long or the
                    // indexing throws.
                    for (int i = 0; i < nlen; i++)
                    {
                        if (i < nOutLen)
                        {
                            buf[i] = m_buf[i];
                        }
                    }
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    GetError(nlen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            return false;
        }
        /// <summary>
        /// 钱包初始化
        /// </summary>
        /// <param name="uMoney">修改值</param>
        /// <param name="Block">块</param>
        /// <param name="key">密码</param>
        /// <param name="keyMode">密码A或B</param>
        /// <returns></returns>
        public bool InitializePurse(uint uMoney, byte Block, byte[] key, byte keyMode)
        {
            if (m_IsOpen)
            {
                int nLen = 0;
                // Block and keymode go into the shared m_rcdata before the key is checked, so a
                // rejected key still leaves these two fields changed; fields not set here, such as
                // sector or newblock, keep what an earlier call left.
                m_rcdata.block = Block;
                m_rcdata.keymode = keyMode;
                if (key.Length != 6)
                    throw new Exception("密码必须是6位");
                for (int i = 0; i < 6; i++)
                {
                    // Overwrites the 6-byte key array that Open created; without a prior Open this
                    // array would be null, but the open check above prevents that path.
                    m_rcdata.key[i] = key[i];
                }
                // The starting amount is sent as unlMoney without any range check.
                m_rcdata.unlMoney = uMoney;
                //IO控制码， 输入参数， 输入参数的大小，输出缓冲区， 输入缓冲区的大小
                if (DeviceIoControl(m_handle, (uint)Command.INITWALLET,
                    ref m_rcdata, sizeof(byte), m_buf, 1024, out nLen, IntPtr.Zero))
                {
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    GetError(nLen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            return false;
        }
        /// <summary>
        /// 钱包增值
        /// </summary>
        /// <param name="uMoney">增加的值</param>
        /// <param name="Block">块</param>
        /// <param name="key">密码</param>
        /// <param name="keyMode">密码A或B</param>
        /// <returns></returns>
        public bool IncreasePurse(uint uMoney, byte Block, byte[] key, byte keyMode)
        {
            if (m_IsOpen)
            {
                int nLen = 0;
                // Same sequence as InitializePurse: block, keymode and key go into the shared
                // request, then the amount.
                m_rcdata.block = Block;
                m_rcdata.keymode = keyMode;
                if (key.Length != 6)
                    throw new Exception("密码必须是6位");
                for (int i = 0; i < 6; i++)
                {
                    m_rcdata.key[i] = key[i];
                }
                // The amount to add, any uint including 0, sent unchanged.
                m_rcdata.unlMoney = uMoney;
                //IO控制码， 输入参数， 输入参数的大小，输出缓冲区， 输入缓冲区的大小
                if (DeviceIoControl(m_handle, (uint)Command.INCREASE,
                    ref m_rcdata, sizeof(byte), m_buf, 1024, out nLen, IntPtr.Zero))
                {
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    GetError(nLen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            return false;

        }

        /// <summary>
        /// 钱包减值
        /// </summary>
        /// <param name="uMoney">减少数值</param>
        /// <param name="Block">块</param>
        /// <param name="key">密码</param>
        /// <param name="keyMode">密码A或B</param>
        /// <returns></returns>
        public bool DecreasePurse(uint uMoney, byte Block, byte[] key, byte keyMode)
        {
            if (m_IsOpen)
            {
                int nLen = 0;
                // Same sequence again, differing only in the command code sent.
                m_rcdata.block = Block;
                m_rcdata.keymode = keyMode;
                if (key.Length != 6)
                    throw new Exception("密码必须是6位");
                for (int i = 0; i < 6; i++)
                {
                    m_rcdata.key[i] = key[i];
                }
                // The amount to subtract, sent unchanged; this method itself does no balance
                // check.
                m_rcdata.unlMoney = uMoney;
                //IO控制码， 输入参数， 输入参数的大小，输出缓冲区， 输入缓冲区的大小
                if (DeviceIoControl(m_handle, (uint)Command.DECREASE,
                    ref m_rcdata, sizeof(byte), m_buf, 1024, out nLen, IntPtr.Zero))
                {
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    GetError(nLen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            return false;

        }

        /// <summary>
        /// 钱包备份与恢复
        /// </summary>
        /// <param name="SrcBlock">源块</param>
        /// <param name="DesBlock">目的块</param>
        /// <param name="key">密码</param>
        /// <param name="keyMode">密码A或B</param>
        /// <returns></returns>
        public bool BackUpPurse(byte SrcBlock, byte DesBlock, byte[] key, byte keyMode)
        {
            if (m_IsOpen)
            {
                int nLen = 0;
                // Only keymode, key, block and newblock are set, so unlMoney still holds the
                // amount from the last purse call that set it.
                m_rcdata.keymode = keyMode;
                if (key.Length != 6)
                    throw new Exception("密码必须是6位");
                for (int i = 0; i < 6; i++)
                {
                    m_rcdata.key[i] = key[i];
                }
                m_rcdata.block = SrcBlock;
                // Only this method sets newblock, so its value stays in m_rcdata and goes out with
                // later requests that share the struct.
                m_rcdata.newblock = DesBlock;
                //IO控制码， 输入参数， 输入参数的大小，输出缓冲区， 输入缓冲区的大小
                if (DeviceIoControl(m_handle, (uint)Command.BACKUPWALLET,
                    ref m_rcdata, sizeof(byte), m_buf, 1024, out nLen, IntPtr.Zero))
                {
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    GetError(nLen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            return false;

        }

        /// <summary>
        /// 钱包读
        /// </summary>
        /// <param name="uMoney">获取钱包的值</param>
        /// <param name="Block">块</param>
        /// <param name="key">密码</param>
        /// <param name="keyMode">密码A或B</param>
        /// <returns></returns>
        public bool ReadPurse(out uint uMoney, byte Block, byte[] key, byte keyMode)
        {
            // Set to 0 first, so a failed read or a thrown exception leaves the caller with 0.
            uMoney = 0;
            if (m_IsOpen)
            {
                int nLen = 0;
                m_rcdata.block = Block;
                m_rcdata.keymode = keyMode;
                if (key.Length != 6)
                    throw new Exception("密码必须是6位");
                for (int i = 0; i < 6; i++)
                {
                    m_rcdata.key[i] = key[i];
                }
                // Clears unlMoney in the request, since uMoney is 0 at this point.
                m_rcdata.unlMoney = uMoney;
                //IO控制码， 输入参数， 输入参数的大小，输出缓冲区， 输入缓冲区的大小
                if (DeviceIoControl(m_handle, (uint)Command.READWALLET,
                    ref m_rcdata, sizeof(byte), m_buf, 1024, out nLen, IntPtr.Zero))
                {
                    // Reads the first four reply bytes as a little-endian 32-bit value: 0x10,
                    // 0x27, 0x00, 0x00 give 16 + 39 × 256 = 10000; with each byte at most 255 the
                    // sum never exceeds uint.MaxValue.
                    uMoney = (uint)m_buf[0] + (uint)m_buf[1] * 256 + (uint)m_buf[2] * 256 * 256 + (uint)m_buf[3] * 256 * 256 * 256;
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    GetError(nLen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            return false;

        }

        /// <summary>
        /// 读块操作
        /// </summary>
        /// <param name="Block">块数</param>
        /// <param name="key">密码</param>
        /// <param name="keyMode">密码A或B</param>
        /// <param name="bufSubject">读到的数据</param>
        /// <param name="nOutlength">数据的大小</param>
        /// <returns></returns>
        public bool ReadBlock(byte Block, byte[] key, byte keyMode, byte[] bufSubject, int nOutlength)
        {
            if (m_IsOpen)
            {
                int nLen = 0;
                m_rcdata.keymode = keyMode;
                if (key.Length != 6)
                    throw new Exception("密码必须是6位");
                for (int i = 0; i < 6; i++)
                {
                    m_rcdata.key[i] = key[i];
                }
                // The block number is set last; the data is written straight into the caller's
                // bufSubject with nOutlength as its size, so m_buf is not involved.
                m_rcdata.block = Block;
                //IO控制码， 输入参数， 输入参数的大小，输出缓冲区， 输入缓冲区的大小
                if (DeviceIoControl(m_handle, (uint)Command.READBLOCK,
                    ref m_rcdata, sizeof(byte), bufSubject, (uint)nOutlength, out nLen, IntPtr.Zero))
                {
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    GetError(nLen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            return false;

        }

        /// <summary>
        /// 写块操作
        /// </summary>
        /// <param name="Block">块数</param>
        /// <param name="key">密码</param>
        /// <param name="keyMode">密码A或B</param>
        /// <param name="bufSubject">数据</param>
        /// <param name="nInlength">数据大小</param>
        /// <returns></returns>
        public bool WriteBlock(byte Block, byte[] key, byte keyMode, byte[] bufSubject, int nInlength)
        {
            if (m_IsOpen)
            {
                int nLen = 0;
                m_rcdata.keymode = keyMode;
                if (key.Length != 6)
                    throw new Exception("密码必须是6位");
                for (int i = 0; i < 6; i++)
                {
                    m_rcdata.key[i] = key[i];
                }
                m_rcdata.block = Block;
                // Copies exactly 16 bytes, the size of RCDATA.subject: a bufSubject shorter than
                // 16 throws IndexOutOfRangeException, and bytes past 16 are not sent; the shared
                // subject array keeps these bytes after the call.
                for (int i = 0; i < 16; i++)
                {
                    m_rcdata.subject[i] = bufSubject[i];
                }
                //IO控制码， 输入参数， 输入参数的大小，输出缓冲区， 输入缓冲区的大小
                if (DeviceIoControl(m_handle, (uint)Command.WRITEBLOCK,
                    ref m_rcdata, sizeof(byte), m_buf, 1024, out nLen, IntPtr.Zero))
                {
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    GetError(nLen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            return false;

        }

        /// <summary>
        /// 读扇区
        /// </summary>
        /// <param name="Sector">扇区块数</param>
        /// <param name="key">密码</param>
        /// <param name="keyMode">密码A或B</param>
        /// <param name="bufSubject">保存到的缓冲区</param>
        /// <param name="nOutlength">数据大小</param>
        /// <param name="nReadLen">实际读到的数据大小</param>
        /// <returns></returns>
        public bool ReadSector(byte Sector, byte[] key, byte keyMode, byte[] bufSubject, int nOutlength, out int nReadLen)
        {
            if (m_IsOpen)
            {
                nReadLen = 0;
                m_rcdata.keymode = keyMode;
                if (key.Length != 6)
                    throw new Exception("密码必须是6位");
                for (int i = 0; i < 6; i++)
                {
                    m_rcdata.key[i] = key[i];
                }
                // Only sector is set for this request; block and the other shared fields keep
                // their earlier values.
                m_rcdata.sector = Sector;
                //IO控制码， 输入参数， 输入参数的大小，输出缓冲区， 输入缓冲区的大小
                if (DeviceIoControl(m_handle, (uint)Command.READSECTOR,
                    ref m_rcdata, sizeof(byte), bufSubject, (uint)nOutlength, out nReadLen, IntPtr.Zero))
                {
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    GetError(nReadLen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            return false;

        }

        /// <summary>
        /// 读扇区操作
        /// </summary>
        /// <param name="Sector">扇区编号</param>
        /// <param name="key">密码</param>
        /// <param name="keyMode">密码A或B</param>
        /// <param name="strRead">读取到的数据</param>
        /// <param name="nReadLen">实际读取到的数据大小</param>
        /// <returns></returns>
        public bool ReadSector(byte Sector, byte[] key, byte keyMode, out string strRead, out int nReadLen)
        {
            if (m_IsOpen)
            {
                nReadLen = 0;
                strRead = "";
                m_rcdata.keymode = keyMode;
                if (key.Length != 6)
                    throw new Exception("密码必须是6位");
                int i = 0;
                for (i = 0; i < 6; i++)
                {
                    m_rcdata.key[i] = key[i];
                }
                m_rcdata.sector = Sector;
                // A fixed 256-byte reply buffer, which limits the text to 128 UTF-16 code units.
                byte[] subject = new byte[256];
                uint length = (uint)subject.Length;
                //IO控制码， 输入参数， 输入参数的大小，输出缓冲区， 输入缓冲区的大小
                if (DeviceIoControl(m_handle, (uint)Command.READSECTOR,
                    ref m_rcdata, sizeof(byte), subject, length, out nReadLen, IntPtr.Zero))
                {
                    m_strError = "成功";
                    // Decodes all 256 bytes as UTF-16 little-endian, not just nReadLen of them, so
                    // strRead is always 128 characters long and any bytes the driver left at zero
                    // show up as '\0' characters at the end.
                    strRead = Encoding.Unicode.GetString(subject, 0, (int)length);
                    return true;
                }
                else
                {
                    // nReadLen is the code GetError uses here as well.
                    GetError(nReadLen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            return false;

        }

        /// <summary>
        /// 写扇区
        /// </summary>
        /// <param name="Sector">扇区块数</param>
        /// <param name="StartBlock">要写入几块</param>
        /// <param name="key">密码</param>
        /// <param name="keyMode">A或B的密码</param>
        /// <param name="strsubject">要写入的数据</param>
        /// <param name="nWrittenLen">实际写入的数据的大小</param>
        /// <returns></returns>
        public bool WriteSector(byte Sector, byte StartBlock, byte[] key, byte keyMode, string strsubject, out int nWrittenLen)
        {
            if (m_IsOpen)
            {
                nWrittenLen = 0;
                // A fresh struct per call, so writing text does not change the shared m_rcdata.
                RCDATAWRITESTRING rcdata = new RCDATAWRITESTRING();
                rcdata.keymode = keyMode;
                if (key.Length != 6)
                    throw new Exception("密码必须是6位");
                rcdata.key = new byte[6];
                for (int i = 0; i < 6; i++)
                {
                    rcdata.key[i] = key[i];
                }
                rcdata.StartBlock = StartBlock;
                rcdata.sector = Sector;
                // 128 zero-filled characters; any space past the copied text stays '\0'.
                char[] subject = new char[128];
                // Strings of up to 127 characters are copied in full and their length is given in
                // bytes, two per character: 10 characters give nLength 20.
                if (strsubject.Length < 128)
                {
                    strsubject.ToCharArray().CopyTo(subject, 0);
                    rcdata.nLength = (byte)(strsubject.Length * 2);
                }
                else
                {
                    // From 128 characters up, only the first 120 are copied and indexes 120 to 127
                    // stay zero: a 200-character string sends 120 characters with nLength 240.
                    char[] buf = strsubject.ToCharArray();
                    for (int i = 0; i < 120; i++)
                    {
                        subject[i] = buf[i];
                    }
                    rcdata.nLength = 120 * 2;
                }
                // Each of the 128 characters becomes two bytes, so subject is always 256 bytes
                // long, which matches its SizeConst.
                rcdata.subject = Encoding.Unicode.GetBytes(subject);
                //IO控制码， 输入参数， 输入参数的大小，输出缓冲区， 输入缓冲区的大小
                if (DeviceIoControl(m_handle, (uint)Command.WRITESECTOR,
                    ref rcdata, sizeof(byte), m_buf, 1024, out nWrittenLen, IntPtr.Zero))
                {
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    // On failure the returned count goes to GetError.
                    GetError(nWrittenLen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            return false;

        }


        /// <summary>
        /// 写扇区
        /// </summary>
        /// <param name="Sector">扇区号</param>
        /// <param name="StartBlock">开始块</param>
        /// <param name="key">密码</param>
        /// <param name="keyMode">A或B</param>
        /// <param name="bufSubject">数据</param>
        /// <param name="nInlength">长度</param>
        /// <param name="nWrittenLen">实际写入的数据大小</param>
        /// <returns></returns>
        public bool WriteSector(byte Sector, byte StartBlock, byte[] key, byte keyMode, byte[] bufSubject, int nInlength, out int nWrittenLen)
        {
            if (m_IsOpen)
            {
                nWrittenLen = 0;
                // A fresh RCDATAWRITE, separate from the shared m_rcdata.
                RCDATAWRITE rcdata = new RCDATAWRITE();
                rcdata.keymode = keyMode;
                if (key.Length != 6)
                    throw new Exception("密码必须是6位");
                rcdata.key = new byte[6];
                for (int i = 0; i < 6; i++)
                {
                    rcdata.key[i] = key[i];
                }
                rcdata.StartBlock = StartBlock;
                rcdata.sector = Sector;
                // A byte length, so a longer nInlength is cut to 255.
                rcdata.nLength = (byte)Math.Min(nInlength, 255);
                // Always 256 bytes, so a shorter bufSubject is followed by zeros.
                rcdata.subject = new byte[256];
                // At most 256 bytes are copied; of a larger bufSubject only its first 256 bytes.
                if (bufSubject.Length <= 256)
                {
                    bufSubject.CopyTo(rcdata.subject, 0);
                }
                else
                {
                    for (int i = 0; i < 256; i++)
                    {
                        rcdata.subject[i] = bufSubject[i];
                    }
                }
                //IO控制码， 输入参数， 输入参数的大小，输出缓冲区， 输入缓冲区的大小
                if (DeviceIoControl(m_handle, (uint)Command.WRITESECTOR,
                    ref rcdata, sizeof(byte), m_buf, 1024, out nWrittenLen, IntPtr.Zero))
                {
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    // The returned count is the code for GetError.
                    GetError(nWrittenLen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            return false;

        }


        /// <summary>
        /// 修改密码
        /// </summary>
        /// <param name="Sector">扇区号</param>
        /// <param name="key">密码</param>
        /// <param name="keyMode">A或B</param>
        /// <param name="keyA">A密码</param>
        /// <param name="Control">控制数据</param>
        /// <param name="keyB">B密码</param>
        /// <returns></returns>
        public bool ChangeKey(byte Sector, byte[] key, byte keyMode, byte[] keyA, byte[] Control, byte[] keyB)
        {
            if (m_IsOpen)
            {
                int nWrittenLen = 0;
                // A fresh RCDATAPASSWORD; all four arrays are created at their SizeConst lengths
                // before anything is copied into them.
                RCDATAPASSWORD rcdata = new RCDATAPASSWORD();
                rcdata.keymode = keyMode;
                rcdata.key = new byte[6];
                rcdata.keyA = new byte[6];
                rcdata.keyB = new byte[6];
                rcdata.control = new byte[4];
                // All lengths are checked before any bytes are copied or sent, so a bad length
                // throws without a request; a null array throws when its Length is read.
                if (key.Length != 6 || keyA.Length != 6 || keyB.Length != 6)
                    throw new Exception("密码必须是6位");
                if (Control.Length != 4)
                    throw new Exception("控制位必须是4位");
                for (int i = 0; i < 6; i++)
                {
                    rcdata.key[i] = key[i];
                }
                // The length checks above make each CopyTo fill its 6- or 4-byte array exactly.
                keyA.CopyTo(rcdata.keyA, 0);
                keyB.CopyTo(rcdata.keyB, 0);
                Control.CopyTo(rcdata.control, 0);
                rcdata.sector = Sector;
                // The reply goes to m_buf and is not returned; only success or failure and the
                // Error text tell the caller the outcome.
                if (DeviceIoControl(m_handle, (uint)Command.WRITEKEY,
                        ref rcdata, sizeof(byte), m_buf, 1024, out nWrittenLen, IntPtr.Zero))
                {
                    m_strError = "成功";
                    return true;
                }
                else
                {
                    GetError(nWrittenLen);
                }
            }
            else
            {
                m_strError = "设备未打开";
                throw new Exception("请先打开设备！");
            }
            return false;
        }

        /// <summary>
        /// 设备是否被成功打开
        /// </summary>
        public bool IsOpen
        {
            // True only between a successful Open and the next Close.
            get { return m_IsOpen; }
        }
        /// <summary>
        /// A shared reply buffer for requests whose output is not passed to the caller; SearchCard
        /// and ReadPurse read their results from its first bytes.
        /// </summary>
        private byte[] m_buf = new byte[256];
        /// <summary>
        /// -1 means no device is open; Open stores the CreateFile result here and Close sets it
        /// back to -1.
        /// </summary>
        private int m_handle = -1;
        /// <summary>
        /// A struct kept in a field, so each ref call hands the driver this one instance and its
        /// values carry over between calls; its arrays stay null until Open runs.
        /// </summary>
        private RCDATA m_rcdata = new RCDATA();
        /// <summary>
        /// The outcome text read through Error; nearly every operation overwrites it, and Close
        /// leaves it as it was.
        /// </summary>
        private string m_strError = "成功";
        /// <summary>
        /// 获取错误信息
        /// </summary>
        /// <param name="dwerr"></param>
        private void GetError(int dwerr)
        {
            // Called only after a failed request: 0x1024 has its own message; 0x1025, like every
            // other value, gives "操作失败".
            switch (dwerr)
            {
                case 0x1024:
                    m_strError = "认证超时或者密码错误";
                    break;
                case 0x1025:
                    m_strError = "操作失败";
                    break;
                default:
                    m_strError = "操作失败";
                    break;
            }
        }
        /// <summary>
        /// 错误信息
        /// </summary>
        public string Error
        {
            // Holds the text of the last outcome, so read it right after the call it should
            // describe.
            get { return m_strError; }
        }


        /// <summary>
        /// 打开设备文件
        /// </summary>
        /// <returns></returns>
        public bool Open()
        {
            // Opens the device named FRC1: through CreateFile; the result is checked against -1,
            // the value CreateFile returns on failure.
            m_handle = CreateFile(@"FRC1:", 0xC0000000, 0, 0, 3, 0, 0);
            if (m_handle == -1)
            {
                m_IsOpen = false;
                m_strError = "设备打开失败，可能设备不存在";
                return false;
            }
            m_IsOpen = true;
            // The shared request's arrays are created here at their SizeConst lengths, 6, 6 and
            // 16, and created anew on each successful Open, so bytes from earlier calls are
            // dropped.
            m_rcdata.key = new byte[6];
            m_rcdata.newkey = new byte[6];
            m_rcdata.subject = new byte[16];
            m_strError = "成功";
            return true;
        }
        /// <summary>
        /// 关闭设备文件
        /// </summary>
        public void Close()
        {
            // Closing a reader that is already closed or was never opened does nothing.
            if (m_handle != -1)
            {
                CloseHandle(m_handle);
                m_handle = -1;
                m_IsOpen = false;
            }
        }
        /// <summary>
        /// Leaves the reader closed; Open must be called before any operation.
        /// </summary>
        public RFIC()
        {
        }
        /// <param name="IsOpen">是否要打开设备</param>
        public RFIC(bool IsOpen)
        {
            // A constructor cannot return the result of Open, so callers check IsOpen or Error
            // afterwards.
            if (IsOpen == true)
                Open();
        }

    }
}
