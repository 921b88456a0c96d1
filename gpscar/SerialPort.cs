/*
 * Wraps a Windows CE serial port as a Windows Forms control, calling coredll functions through
 * P/Invoke. Settings are kept in fields behind properties and take effect only when Open creates
 * the handle, writes the DCB, sets queue sizes and timeouts, and, if requested, starts a listener
 * thread. Reads and writes run on the caller's thread. Each uses its own event, and its wait is
 * bounded by Timeout. The listener thread blocks in WaitCommEvent, drains received bytes into
 * InputStreamByte and raises DataReceived on the control's thread through Invoke. Most failures
 * are reported as text through ErrorReceived instead of being thrown. DisableEvents must stop the
 * listener before the handle closes, and Close and Dispose do this in that order.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Runtime.InteropServices;
namespace gpscar
{

	/// This is the Serial Port Control that is designed to emulate and have the same properties and methods (only those avaiable in the .NET CF)
	/// as the .NET Framwork (Full) Serial Port Control in System.IO.Ports
	///
	/// The port is implemented using PInvoke calls to the CoreDll.

	public class SerialPort : System.Windows.Forms.Control
	{
		#region Enumerations

		public enum Mode
		{
			NonOverlapped,
			Overlapped
		}

		/// <summary>
		/// Values are the DCB StopBits codes (0 one, 1 one and a half, 2 two stop bits), and Open
		/// copies the number straight into the DCB.
		/// </summary>
		public enum DataStopBit
		{
			StopBit_1 = 0,
			StopBit_1_5 = 1,
			StopBit_2 = 2
		}
		/// <summary>
		/// Values are the DCB Parity codes 0 to 4 (none, odd, even, mark, space), and Open copies
		/// them unchanged into the DCB.
		/// </summary>
		public enum DataParity
		{
			无校验 = 0,
			奇校验 = 1,
			偶校验 = 2,
			校验置位 = 3,
			校验清零 = 4
		}


		/// <summary>
		/// These are the EscapeCommFunction codes, SETRTS through CLRBREAK, used by the Dtr and Rts
		/// setters.
		/// </summary>
		private enum Lines
		{
			SetRts = 3,
			ClearRts = 4,
			SetDtr = 5,
			ClearDtr = 6,
			ResetDev = 7,
			SetBreak = 8,
			ClearBreak = 9
		}

		/// <summary>
		/// These are the operation codes for EventModify, used by SetEvent and ResetEvent on the
		/// listener's event.
		/// </summary>
		public enum EventFlags
		{
			PULSE = 1,
			RESET = 2,
			SET = 3
		}

		/// <summary>
		/// The bits match the Win32 EV_ event mask. EventWait sets all of them except TxBufferEmpty
		/// and gets the fired subset back in the same variable.
		/// </summary>
		[Flags()]
		public enum EventMasks
		{
			RxChar = 0x0001,
			RXFlag = 0x0002,
			TxBufferEmpty = 0x0004,
			ClearToSend = 0x0008,
			DataSetReady = 0x0010,
			CarrierDetect = 0x0020,
			Break = 0x0040,
			StatusError = 0x0080,
			Ring = 0x0100
		}

		/// <summary>
		/// These are the bits returned by GetCommModemStatus. ModemStatus casts the raw word, so
		/// several bits can be set at once.
		/// </summary>
		public enum ModemStatusBits
		{
			ClearToSendOn = 0x10,
			DataSetReadyOn = 0x20,
			RingIndicatorOn = 0x40,
			CarrierDetect = 0x80
		}

		/// <summary>
		/// These are the PurgeComm flags. Open clears both queues with RXClear | TxClear, and
		/// PurgeBuffer passes any combination.
		/// </summary>
		[Flags()]
		public enum PurgeBuffers
		{
			TxAbort = 0x1,
			RXAbort = 0x2,
			TxClear = 0x4,
			RXClear = 0x8

		}

		#endregion

		#region StructureDeclarations

		/// <summary>
		/// Managed mirror of the Win32 DCB, with its one-bit flags packed into Bits1 so that
		/// GetCommState and SetCommState see the native layout.
		/// </summary>
		private struct DCB
		{
			public int DCBlength;
			public int BaudRate;
			public int Bits1;
			public short wReserved;
			public short XonLim;
			public short XoffLim;
			public byte ByteSize;
			public byte Parity;
			public byte StopBits;
			public char XonChar;
			public char XoffChar;
			public char ErrorChar;
			public char EofChar;
			public char EvtChar;
			public short wReserved2;
		}

		private struct st_DCB
		{
			public int DCBlength;
			public int BaudRate;
			public int fBinary;
			public int fParity;
			public int fOutxCtsFlow;
			public int fOutxDsrFlow;
			public int fDtrControl;
			public int fDsrSensitivity;
			public int fTXContinueOnXoff;
			public int fOutX;
			public int fInX;
			public int fErrorChar;
			public int fNull;
			public int fRtsControl;
			public int fAbortOnError;
			public int fDummy2;
			public short wReserved;
			public short XonLim;
			public short XoffLim;
			public byte ByteSize;
			public byte Parity;
			public byte StopBits;
			public char XonChar;
			public char XoffChar;
			public char ErrorChar;
			public char EofChar;
			public char EvtChar;
			public short wReserved1;
		}


		/// <summary>
		/// Timeouts in milliseconds, filled by pSetTimeout for SetCommTimeouts.
		/// </summary>
		private struct COMMTIMEOUTS
		{
			public int ReadIntervalTimeout;
			public int ReadTotalTimeoutMultiplier;
			public int ReadTotalTimeoutConstant;
			public int WriteTotalTimeoutMultiplier;
			public int WriteTotalTimeoutConstant;
		}

		/// <summary>
		/// hEvent holds a manual-reset event created for each operation; the other fields stay
		/// zero.
		/// </summary>
		public struct OVERLAPPED
		{
			public int Internal;
			public int InternalHigh;
			public int Offset;
			public int OffsetHigh;
			public IntPtr hEvent;
		}

		/// <summary>
		/// cbInQue is the number of received bytes waiting in the driver; EventWait and
		/// InBufferCount read it after ClearCommError.
		/// </summary>
		public struct COMSTAT
		{
			public int fBitFields;
			public int cbInQue;
			public int cbOutQue;
		}

		private struct LPDWORD
		{
			public int DWord1;
			public int DWord2;
		}
		#endregion

		//PInvoke declarations for CoreDll

		#region CoreDLLDeclares
		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern IntPtr CreateFile(
			string lpFileName,
			int dwDesiredAccess,
			int dwShareMode,
			int lpSecurityAttributes,
			int dwCreationDisposition,
			int dwFlagsAndAttributes,
			int hTemplateFile);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern bool CloseHandle(
			int hObject);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern int GetCommState(
			IntPtr hCommDev,
			ref DCB lpDCB);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern int SetCommState(
			IntPtr hFile,
			ref DCB mdcb);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern int SetupComm(
			IntPtr hFile,
			int dwInQueue,
			int dwOutQueue);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern int WriteFile(
			IntPtr hFile,
			byte[] Buffer,
			int nNumberOfBytesToWrite,
			ref int lpNumberOfBytesWritten,
			OVERLAPPED lpOverlapped);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern int ReadFile(
			IntPtr hFile,
			byte[] Buffer,
			int nNumberOfBytesToRead,
			ref int lpNumberOfBytesRead,
			ref OVERLAPPED lpOverlapped);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern int ClearCommError(
			IntPtr hFile,
			ref int lpErrors,
			ref COMSTAT lpComStat);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		private static extern int PurgeComm(
			IntPtr hFile,
			int dwFlags);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern int SetCommMask(
			System.IntPtr hFile,
			int dwEvtMask);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern int GetCommMask(
			IntPtr hFile,
			ref LPDWORD lpEvtMask);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern int WaitCommEvent(
			IntPtr hFile,
			ref EventMasks Mask,
			ref OVERLAPPED lpOverlap);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern int SetCommTimeouts(
			IntPtr hFile,
			ref COMMTIMEOUTS lpCommTimeouts);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern int GetCommTimeouts(
			IntPtr hFile,
			ref COMMTIMEOUTS lpCommTimeouts);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		public static extern IntPtr CreateEvent(
			System.IntPtr lpEventAttributes,
			[MarshalAs(UnmanagedType.Bool)]
			bool bManualReset,
			[MarshalAs(UnmanagedType.Bool)]
			bool bInitialState,
			[MarshalAs(UnmanagedType.LPWStr)]
			string lpName);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern int WaitForSingleObject(
			IntPtr hHandle,
			int dwMilliseconds);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern int GetOverlappedResult(
			IntPtr hFile,
			ref OVERLAPPED lpOverlapped,
			ref int lpNumberOfBytesTransferred,
			int bWait);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		public static extern bool CloseHandle(
			IntPtr hObject);

		[System.Runtime.InteropServices.DllImport("COREDLL.DLL")]
		static extern bool EventModify(
			IntPtr hEvent,
			int Func);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		static extern bool EscapeCommFunction(
			IntPtr hFile,
			int ifunc);

		[System.Runtime.InteropServices.DllImport("coredll.dll")]
		public static extern bool GetCommModemStatus(
			IntPtr hFile,
			ref int lpModemStatus);


		#endregion

		#region Constants

		/// <summary>
		/// 0x80000000 does not fit in a positive int, so the unchecked cast keeps the bit pattern
		/// as a negative value.
		/// </summary>
		const int GENERIC_READ = unchecked((int)0x80000000);
		const int GENERIC_WRITE = 0x40000000;
		const int FILE_FLAG_OVERLAPPED = 0x40000000;

		const int QS_SENDMESSAGE = 0x40;
		const int QS_PAINT = 0x20;
		const int QS_TIMER = 0x10;
		const int QS_POSTMESSAGE = 0x8;
		const int QS_MOUSEBUTTON = 0x4;
		const int QS_MOUSEMOVE = 0x2;
		const int QS_HOTKEY = 0x80;
		const int QS_KEY = 0x1;
		const int QS_ALLINPUT = QS_SENDMESSAGE | QS_PAINT | QS_TIMER | QS_POSTMESSAGE | QS_MOUSEBUTTON | QS_MOUSEMOVE | QS_HOTKEY | QS_KEY;

		#endregion

		/// <summary>
		/// Defaults are COM1 at 9600 baud, 8 data bits, no parity and one stop bit. Open reads all
		/// of these, so property changes take effect at the next Open.
		/// </summary>
		private int ComPort = 1;
		/// <summary>
		/// Milliseconds; this is the driver's read total timeout and also the wait bound in Read
		/// and Read2.
		/// </summary>
		private int ComTimeout = 1500;
		private int ComBaudRate = 9600;
		private DataParity ComParity = DataParity.无校验;
		private DataStopBit ComStopBit = DataStopBit.StopBit_1;
		private int ComDataBit = 8;
		/// <summary>
		/// Open passes this to SetupComm as both the input and the output queue size.
		/// </summary>
		private int ComBufferSize = 512;
		/// <summary>
		/// Bytes the listener gathers before it raises DataReceived; with 1, every successful read
		/// raises it.
		/// </summary>
		private int ComiBufThreshold = 1;
		private string EncodingName = "utf-8";

		#region variables

		/// <summary>
		/// ErrorReceived handlers can run on the caller's thread or on the listener thread (when
		/// the listener cannot create its event). DataReceived always arrives through Invoke.
		/// </summary>
		private CommEventHandler DataReceivedEvent;
		private ErrorReceivedEventHandler ErrorReceivedEvent;

		////////////////////
		//Com port handle IntPtr.Zero if not initialized, -1 on Error
		///////////////////
		private IntPtr hCom;

		/// <summary>
		/// Holds the data most recently delivered by the listener. Each read replaces the array
		/// instead of appending to it.
		/// </summary>
		private byte[] CombtRxBuf;

		//communications mode (NonOverlapped or Overlapped)
		private Mode ComMode;

		////////////////////
		//True if Xon Xoff is to be used for flow control
		///////////////////
		private bool CombUseXonXoff;

		////////////////////
		//OVERLAPPED struct for Event communications.
		///////////////////
		private OVERLAPPED ComuOvlE;


		////////////////////
		//OVERLAPPED struct for Write communications.
		///////////////////
		private OVERLAPPED ComuOvlW;

		////////////////////
		//OVERLAPPED struct for Read communications.
		///////////////////
		private OVERLAPPED ComuOvlR;

		/// <summary>
		/// The listener loop reads this on each pass, and DisableEvents clears it under lock to
		/// stop the loop.
		/// </summary>
		private bool CombEnableEvents = false;

		/// <summary>
		/// Encoder for string reads and writes, kept in step with EncodingName by the PortEncoding
		/// setter.
		/// </summary>
		private System.Text.Encoding oEnc;

		/// <summary>
		/// Listener thread, or null when none is tracked; a null value lets EnableEvents start a
		/// new one.
		/// </summary>
		private System.Threading.Thread ComoEvents;
		#endregion

		/// <summary>
		/// Starts with a zero handle, which every method treats as not open, and a UTF-8 encoder
		/// matching the default EncodingName.
		/// </summary>
		public SerialPort()
		{
			this.hCom = new System.IntPtr();
			this.oEnc = System.Text.Encoding.GetEncoding("utf-8");
		}


		#region Event Handling
		public event CommEventHandler DataReceived
		{
			add
			{
				DataReceivedEvent += value;
			}
			remove
			{
				DataReceivedEvent -= value;
			}
		}
		/// <summary>
		/// Mask holds the events that fired. For RxChar, the data is already in InputStreamByte
		/// when the handler runs.
		/// </summary>
		public delegate void CommEventHandler(SerialPort source, EventMasks Mask);


		public event ErrorReceivedEventHandler ErrorReceived
		{
			add
			{
				ErrorReceivedEvent += value;
			}
			remove
			{
				ErrorReceivedEvent -= value;
			}
		}
		/// <summary>
		/// ErrBuff is a human-readable message; no error code is passed.
		/// </summary>
		public delegate void ErrorReceivedEventHandler(SerialPort source, string ErrBuff);
		#endregion

		#region public Methods

		////////////////////
		//Number of the first serial port on the system: 0 for COM1
		//Number of the last serial port.
		//Array to put results into. Just the COM port items are put into the array
		/////////////////
		public void EnumPort(
			int StartPort,
			int EndPort,
			ref int[] Item)
		{
			// auto-open and close port to see if it works
			int i = 0, j = 0;

			const int OPEN_EXISTING = 3;

			// Probes each port from StartPort to EndPort inclusive and stores each number that
			// opens in Item, starting at index 0. Entries after the last hit keep their old
			// values, and Item must have room for every hit or an IndexOutOfRangeException is
			// thrown. Share mode 0 makes the open exclusive, so a port already held elsewhere
			// fails the probe and is not listed.
			for (i = StartPort; i <= EndPort; i++)
			{
				//Attempt to open the port; the probe keeps its own handle, so a port this
				//instance has open stays open
				IntPtr hPort = CreateFile(
					"COM" + Convert.ToString(i) + ":",
					GENERIC_READ | GENERIC_WRITE,
					0,
					0,
					OPEN_EXISTING,
					0,
					0);

				// CreateFile signals failure with -1 (INVALID_HANDLE_VALUE). A result of 0 is also
				// rejected, matching the handle checks elsewhere.
				if (hPort.ToInt32() != -1 && hPort.ToInt32() != 0)
				{
					Item[j] = i;
					CloseHandle(hPort);
					j++;
				}
			}
		}

		/// <summary>
		/// Returns a new array of the same element type with Math.Min(old length, desiredSize)
		/// items copied from the start. For example, a 5-item array resized to 3 keeps items 0 to
		/// 2; resized to 8, it gets three default entries at the end.
		/// </summary>
		public static System.Array Redim(System.Array origArray, int desiredSize)
		{
			Type t = origArray.GetType().GetElementType();
			System.Array newArray = System.Array.CreateInstance(t, desiredSize);
			System.Array.Copy(origArray, 0, newArray, 0, Math.Min(origArray.Length, desiredSize));
			return newArray;
		}

		////////////////////
		//Open using current properties.
		///////////////////
		public bool Open()
		{
			int RetVal;
			DCB MyDCB = new DCB();

			const int OPEN_EXISTING = 3;

			int iAttrs = 0;

			//When overlapped mode is specified, there are subtle differences
			//in the behavior of WriteFile to be aware of.
			//WriteFile may return immediately if the write operation is complete, even before all bytes
			//are transmitted. When this happens, the write operation can still be pending.
			//To check this, we use GetOverlappedResult passing true for bWait, which blocks until the operation
			//is finished and then returns the results.

			ComMode = Mode.Overlapped;

			iAttrs = (ComMode == Mode.Overlapped) ? FILE_FLAG_OVERLAPPED : 0;


			// Port numbers of 0 or below are rejected before any handle is touched.
			if (this.ComPort > 0)
			{
				// Any exception inside this block, including a Win32Exception from Close, makes
				// Open return false without raising ErrorReceived.
				try
				{
					//A port this instance still holds is closed first
					Close();
					//Attempt to open the seriel port
					hCom = CreateFile(
						"COM" + Convert.ToString(this.ComPort) + ":",
						GENERIC_READ | GENERIC_WRITE,
						0,
						0,
						OPEN_EXISTING,
						//The Win32 use of this next parameter is Unsupported under CE
						//   but lets us still be compatable by setting 0
						0,
						0);

					// On success the port is prepared in this order: clear pending errors, empty
					// both queues, and read the current DCB so that untouched fields keep the
					// driver's values. Then the line settings are overwritten, the DCB is written
					// back, the queues are sized and the timeouts are set.
					if (hCom.ToInt32() != -1 && hCom.ToInt32() != 0)
					{
						int ClearErrVal = 0;
						COMSTAT MyCStat = new COMSTAT();
						RetVal = ClearCommError(hCom, ref ClearErrVal, ref MyCStat);
						//Clear the buffers
						RetVal = PurgeComm(hCom, (int)(PurgeBuffers.RXClear | PurgeBuffers.TxClear));
						RetVal = GetCommState(hCom, ref MyDCB);

						//parse out the actuall values
						MyDCB.BaudRate = ComBaudRate;
						MyDCB.ByteSize = (byte)ComDataBit;
						MyDCB.StopBits = Convert.ToByte(this.ComStopBit);
						MyDCB.Parity = Convert.ToByte(this.ComParity);

						// Only the Xon/Xoff bits (fOutX, fInX) change; the driver's binary-mode and
						// DTR/RTS bits stay as read.
						if (this.CombUseXonXoff)
						{
							MyDCB.Bits1 |= 768;
						}
						else
						{
							MyDCB.Bits1 &= ~768;
						}

						RetVal = SetCommState(hCom, ref MyDCB);

						// A rejected DCB is reported, but Open carries on and returns true, and
						// the driver keeps its previous line settings.
						if (RetVal == 0)
						{

							if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "无法设置串口信息");
						}

						// Requests ComBufferSize bytes for both the receive and transmit queues;
						// the result is not checked.
						RetVal = SetupComm(hCom, ComBufferSize, ComBufferSize);

						// Applies ComTimeout now that hCom is valid; before this point pSetTimeout
						// returns without effect.
						pSetTimeout();

						// The flag set through cEnableEvents reaches this point only if no port
						// was open before. Reopening an open port goes through Close, which clears
						// the flag, so EnableEvents must then be called again.
						if (this.CombEnableEvents)
						{
							this.EnableEvents();
						}

						return true;
					}
					else
					{
						if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "串口打开失败");
						return false;
					}

				}
				catch (Exception)
				{

					return false;
				}

			}
			else
			{
				if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "请选择串口");
				return false;
			}
		}
		////////////////////
		//Open with specified settings
		///////////////////
		public bool Open(
			int Port,
			int BaudRate,
			int DataBit,
			DataParity Parity,
			DataStopBit StopBit,
			int BufferSize)
		{
			// Stores every argument in its field before Open applies them. The BaudRate and Parity
			// setters used here only store the value.
			ComPort = Port;
			this.BaudRate = BaudRate;
			this.ComDataBit = DataBit;
			this.Parity = Parity;
			this.ComStopBit = StopBit;
			this.ComBufferSize = BufferSize;
			return Open();
		}

		////////////////////
		//Close port
		///////////////////
		public bool Close()
		{
			bool RetVal;

			//Validate current port
			if (hCom.ToInt32() != 0 && hCom.ToInt32() != -1)
			{
				// The event thread is stopped first: its wait on a closed handle would fail at
				// once and spin. If CloseHandle fails, a Win32Exception is thrown and hCom keeps
				// its old value.
				this.DisableEvents();
				RetVal = CloseHandle(hCom);
				if (!RetVal)
				{
					throw new Win32Exception();
				}
				else
				{
					this.hCom = new System.IntPtr(0);
					return true;
				}
			}
			else
			{
				// Returns false without raising an error when nothing is open, so Close can be
				// called repeatedly.
				return false;
			}
		}

		////////////////////
		//Read from port
		///////////////////
		public int Read(
			ref string Buffer,
			int Count)
		{
			// The decode covers all Count + 1 bytes however many arrived, so unfilled positions
			// decode as zero bytes. The return value is the string's length, not a byte count.
			byte[] bytBuffer = new byte[Count + 1];


			this.Read(bytBuffer, Count);

			// With the name gb2312, the bytes go through StrUnicode, which yields hexadecimal text
			// instead of decoded characters. Any other name decodes with oEnc.
			if (this.PortEncoding.ToLower() == "gb2312")
			{
				Buffer = this.StrUnicode(bytBuffer);
			}
			else
			{
				Buffer = this.oEnc.GetString(bytBuffer, 0, bytBuffer.Length);
			}

			return Buffer.Length;
		}

		////////////////////
		//Read from port
		///////////////////
		public int Read(
			byte[] Buffer,
			int Count)
		{
			int nBytes = 0, retval = 0;
			GCHandle gchOvl = new GCHandle();

			// A zero Count returns at once, before the handle check, so no error is raised.
			if (Count == 0)
			{
				return 0;
			}

			//Create overlapped structure
			ComuOvlR = new OVERLAPPED();

			if (hCom.ToInt32() == 0 || hCom.ToInt32() == -1)
			{
				if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "请初始化打开串口，然后使用此方法");
				return 0;
			}

			// The finally block closes the per-call event and unpins the structure on every exit,
			// including the early returns.
			try
			{
				//Pin and Overlapped on heap
				gchOvl = GCHandle.Alloc(ComuOvlR, GCHandleType.Pinned);
				//Create OVERLAPPED Structure
				ComuOvlR.hEvent = CreateEvent(new System.IntPtr(), true, false, null);

				//Validate
				if (ComuOvlR.hEvent.ToInt32() == 0)
				{
					if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "重复创建事件错误");
					return 0;
				}

				// The bytes go into the caller's buffer, so it must hold Count of them.
				if (Buffer == null || Buffer.Length < Count)
				{
					if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "读取缓冲区太小");
					return 0;
				}
				//Read
				retval = ReadFile(hCom, Buffer, Count, ref nBytes, ref ComuOvlR);

				// ReadFile returning 0 with last error 997 (ERROR_IO_PENDING) means the read is
				// still running. Any other error ends the call with 0.
				if (retval == 0)
				{
					if (System.Runtime.InteropServices.Marshal.GetLastWin32Error() != 997)
					{
						if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "待读错误");
						return 0;
					}

					//Get Result
					retval = WaitForSingleObject(ComuOvlR.hEvent, this.ComTimeout);

					// WaitForSingleObject returns 0 (WAIT_OBJECT_0) when the event is signaled and
					// 258 (WAIT_TIMEOUT) after ComTimeout milliseconds. Only the signaled case
					// fetches the byte count, without waiting again (bWait 0).
					switch (retval)
					{
						case 0:
							if (GetOverlappedResult(hCom, ref ComuOvlR, ref nBytes, 0) == 0)
							{
								if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "待读错误");
							}
							else
							{
								return nBytes;
							}
							break;

						case 258:

							if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "读取超时");
							break;

						default:

							if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "读取错误");
							break;
					}
					return 0;
				}
				// Reached when ReadFile finished at once. Because the driver read timeout equals
				// ComTimeout, nBytes can be fewer than Count, including 0 if nothing arrived.
				if (Buffer.Length <= nBytes)
				{
					return nBytes;
				}
				else
				{
					return nBytes;
				}
			}
			finally
			{
				CloseHandle(ComuOvlR.hEvent);
				if (gchOvl.IsAllocated)
				{
					gchOvl.Free();
				}
			}
		}

		////////////////////
		//Read from port byte[]
		///////////////////
		public int Read2(
			ref byte[] Buffer,
			int Count)
		{
			int nBytes = 0, retval = 0;
			GCHandle gchOvl = new GCHandle();

			if (Count == 0)
			{
				return 0;
			}

			//Create overlapped structure
			ComuOvlR = new OVERLAPPED();

			if (hCom.ToInt32() == 0 || hCom.ToInt32() == -1)
			{
				if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "请初始化打开串口，然后使用此方法");
				return 0;
			}

			try
			{
				//Pin and Overlapped on heap
				gchOvl = GCHandle.Alloc(ComuOvlR, GCHandleType.Pinned);
				//Create OVERLAPPED Structure
				ComuOvlR.hEvent = CreateEvent(new System.IntPtr(), true, false, null);

				//Validate
				if (ComuOvlR.hEvent.ToInt32() == 0)
				{
					if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "重复创建事件错误");
					return 0;
				}

				// Unlike Read, this replaces the caller's array with a new one of exactly Count
				// bytes. Only the first return-value bytes are filled; the rest stay zero.
				Buffer = new byte[Count];
				//Read
				retval = ReadFile(hCom, Buffer, Count, ref nBytes, ref ComuOvlR);

				// Completion and timeout handling match Read.
				if (retval == 0)
				{
					if (System.Runtime.InteropServices.Marshal.GetLastWin32Error() != 997)
					{
						if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "待读错误");
						return 0;
					}

					//Get Result
					retval = WaitForSingleObject(ComuOvlR.hEvent, this.ComTimeout);

					switch (retval)
					{
						case 0:
							if (GetOverlappedResult(hCom, ref ComuOvlR, ref nBytes, 0) == 0)
							{
								if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "待读错误");
							}
							else
							{
								return nBytes;
							}
							break;

						case 258:

							if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "读取超时");
							break;

						default:

							if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "读取错误");
							break;
					}
					return 0;
				}
				if (Buffer.Length <= nBytes)
				{
					return nBytes;
				}
				else
				{
					return nBytes;
				}
			}
			finally
			{
				CloseHandle(ComuOvlR.hEvent);
				if (gchOvl.IsAllocated)
				{
					gchOvl.Free();
				}
			}
		}


		////////////////////
		//Write to port
		///////////////////
		public bool WriteData(
			byte[] Buffer)
		{
			int RetVal;
			int BytesWritten = 0;
			GCHandle gchOvl = new GCHandle();

			ComuOvlW = new OVERLAPPED();

			if (hCom.ToInt32() == 0 || hCom.ToInt32() == -1)
			{
				if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "请初始化打开串口，然后使用此方法");
				return false;
			}

			try
			{
				gchOvl = GCHandle.Alloc(ComuOvlW, GCHandleType.Pinned);
				//Create OVERLAPPED Structure
				ComuOvlW.hEvent = CreateEvent(new System.IntPtr(), true, false, null);

				if (ComuOvlW.hEvent.ToInt32() == 0)
				{
					if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "重复创建事件错误");
				}

				// WriteFile completing at once returns true. The driver write limit set by
				// pSetTimeout is 10 ms per byte plus 100 ms, so 50 bytes allow 600 ms.
				RetVal = WriteFile(hCom, Buffer, Buffer.Length, ref BytesWritten, ComuOvlW);

				if (RetVal == 0)
				{
					if (System.Runtime.InteropServices.Marshal.GetLastWin32Error() != 997)
					{
						if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "写前错误");
						return false;
					}

					// The pending path blocks (bWait 1) until the write ends, then compares
					// BytesWritten with the buffer length.
					if (GetOverlappedResult(hCom, ref ComuOvlW, ref BytesWritten, 1) == 0)
					{
						if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "写前错误");
						return false;
					}

					if (BytesWritten != Buffer.Length)
					{
						if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "写错误 - 写字节 " + BytesWritten.ToString() + " 或 " + Buffer.Length.ToString());
					}
					return false;
				}

				return true;
			}
			finally
			{
				CloseHandle(ComuOvlW.hEvent);
				if (gchOvl.IsAllocated)
				{
					gchOvl.Free();
				}
			}
		}

		////////////////////
		//Write to port
		///////////////////
		public bool WriteData(
			string Buffer)
		{
			// Encodes with the current PortEncoding encoder; a null string makes GetBytes throw.
			byte[] bytBuffer = this.oEnc.GetBytes(Buffer);

			return this.WriteData(bytBuffer);
		}

		////////////////////
		//Enable Events
		///////////////////
		public void EnableEvents()
		{
			if (hCom.ToInt32() == 0 || hCom.ToInt32() == -1)
			{
				if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "请初始化打开串口，然后使用此方法");
				return;
			}

			// A listener that is already tracked is left alone, so repeated calls start at most
			// one thread. The flag is set before Start so that the loop's first check passes.
			if (ComoEvents == null)
			{
				this.CombEnableEvents = true;
				this.ComoEvents = new System.Threading.Thread(new System.Threading.ThreadStart(this.EventWait));
				// A listener left running does not keep the application from exiting.
				ComoEvents.IsBackground = true;
				ComoEvents.Start();
			}
		}

		////////////////////
		//Disable Events
		///////////////////
		public void DisableEvents()
		{
			// Does nothing unless events are on, so closing a port without a listener goes
			// straight to CloseHandle.
			if (this.CombEnableEvents)
			{

				lock (this)
				{
					this.CombEnableEvents = false;
				}
				// WaitCommEvent on the port (opened without FILE_FLAG_OVERLAPPED) does not watch
				// the event; a new mask ends the wait, so the listener ends.
				SetCommMask(this.hCom, 0);
				if (this.ComuOvlE.hEvent.ToInt32() != 0)
				{
					this.SetEvent(this.ComuOvlE.hEvent);
				}
				// A listener still running closes its event itself as it ends.
				if (ComoEvents == null || !ComoEvents.IsAlive)
				{
					CloseHandle(this.ComuOvlE.hEvent);
				}
				// Dropping the reference lets the next EnableEvents start a fresh listener even
				// while the old thread is still finishing.
				ComoEvents = null;
			}
		}

		////////////////////
		//Purge
		///////////////////
		public void PurgeBuffer(PurgeBuffers Mode)
		{
			// On a closed port the purge is skipped without any report.
			if (hCom.ToInt32() == 0 || hCom.ToInt32() == -1)
			{
				//Nothing
			}
			else
			{
				PurgeComm(hCom, (int)Mode);
			}
		}


		#endregion

		#region private Methods
		/// <summary>
		/// Signals the event in ComuOvlE through EventModify with the SET code.
		/// </summary>
		private bool SetEvent(IntPtr hEvent)
		{
			return EventModify(this.ComuOvlE.hEvent, (int)EventFlags.SET);
		}

		/// <summary>
		/// Resets the event in ComuOvlE through EventModify with the RESET code.
		/// </summary>
		private bool ResetEvent(IntPtr hEvent)
		{
			return EventModify(this.ComuOvlE.hEvent, (int)EventFlags.RESET);
		}
		////////////////////
		//Converse Unicode
		///////////////////
		private string StrUnicode(byte[] Ascii)
		{
			int i = 0;
			string myStr = "";
			string s = "";
			int nValue = 0;

			// Builds hexadecimal text. A byte up to 0x7F becomes its own hex digits, and a higher
			// byte is joined with the next byte into one value. For example, bytes 0x41, 0xB0,
			// 0xA1 give "41" and then "b0a1", so the result is "41b0a1". Digits have no leading
			// zeros, so 0x0A yields "a".
			for (i = 0; i <= Ascii.Length - 1; i++)
			{
				if (Ascii[i] <= 0x7F)
				{
					//Ascii
					nValue = Ascii[i];
				}
				else
				{
					//mBcs
					s = Convert.ToString(Ascii[i], 16);

					// A high byte at the very end has no partner and is converted alone.
					if (i + 1 <= Ascii.Length - 1)
					{
						s += Convert.ToString(Ascii[i + 1], 16);
					}

					nValue = int.Parse(s, System.Globalization.NumberStyles.HexNumber);
					i++;
				}

				myStr += Convert.ToString(nValue, 16);

			}

			return myStr;

		}

		////////////////////
		//Set timeouts
		///////////////////
		private void pSetTimeout()
		{
			COMMTIMEOUTS ToutRec = new COMMTIMEOUTS();

			if ((hCom.ToInt32() == 0 || hCom.ToInt32() == -1))
			{
				return;
			}

			// With a zero interval and a zero multiplier only the constant applies, so a read
			// returns when Count bytes arrive or ComTimeout milliseconds pass, whichever comes
			// first.
			ToutRec.ReadIntervalTimeout = 0;
			ToutRec.ReadTotalTimeoutMultiplier = 0;
			ToutRec.ReadTotalTimeoutConstant = this.ComTimeout;
			ToutRec.WriteTotalTimeoutMultiplier = 10;
			ToutRec.WriteTotalTimeoutConstant = 100;

			SetCommTimeouts(hCom, ref ToutRec);
		}

		/// <summary>
		/// Runs on the control's thread because EventWait reaches it through Invoke, so handlers
		/// can touch other controls directly.
		/// </summary>
		protected void OnCommEventReceived(SerialPort source, EventMasks mask)
		{
			if (DataReceivedEvent != null) DataReceivedEvent(source, mask);
		}

		////////////////////
		//Listens for port events
		///////////////////
		private void EventWait()
		{
			// TxBufferEmpty is left out, so a finished transmission never wakes the listener.
			EventMasks ReturnMask = (
			   EventMasks.RxChar |
			   EventMasks.RXFlag |
			   EventMasks.ClearToSend |
			   EventMasks.DataSetReady |
			   EventMasks.CarrierDetect |
			   EventMasks.Break |
			   EventMasks.StatusError |
			   EventMasks.Ring
		   );

			int Bytes = 0;
			int iRxCount = 0;
			int ClearErrVal = 0;

			System.Collections.ArrayList bufferList = new System.Collections.ArrayList();
			//Create Overlapped Event
			COMSTAT ClearComStat = new COMSTAT();
			ComuOvlE = new OVERLAPPED();
			// Stays pinned for the life of the loop and is freed after the loop ends.
			GCHandle gchOvl = GCHandle.Alloc(ComuOvlE, GCHandleType.Pinned);
			//Create OVERLAPPED Structure
			ComuOvlE.hEvent = CreateEvent(new System.IntPtr(), true, false, null);

			// A failed CreateEvent is reported, but the loop still starts.
			if (ComuOvlE.hEvent.ToInt32() == 0)
			{
				if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "重复创建事件错误");
			}

			// Delegate passed to Invoke, which runs each raise on the thread that owns the
			// control.
			CommEventHandler DataEvents_Evt = new CommEventHandler(this.OnCommEventReceived);

			//Set event mask
			SetCommMask(this.hCom, (int)ReturnMask);

			// Each pass blocks in WaitCommEvent, which overwrites ReturnMask with the events that
			// fired. The loop re-checks CombEnableEvents after waking, so DisableEvents stops it
			// by clearing the flag and setting a new mask, which ends the wait.
			while (this.CombEnableEvents)
			{
				WaitCommEvent(hCom, ref ReturnMask, ref ComuOvlE);


				if (!this.CombEnableEvents)
				{
					break;
				}
				//Translate Mask
				if ((ReturnMask & EventMasks.RxChar) > 0)
				{
					ClearCommError(hCom, ref ClearErrVal, ref ClearComStat);
					if (ClearErrVal == 0)
					{
						OVERLAPPED StatusOvl = new OVERLAPPED();
						GCHandle gchStatusEvt = GCHandle.Alloc(StatusOvl, GCHandleType.Pinned);

						//setup receive buffer and fill it.
						this.CombtRxBuf = new byte[ClearComStat.cbInQue];

						try
						{
							if (ReadFile(hCom, this.CombtRxBuf, ClearComStat.cbInQue, ref Bytes, ref StatusOvl) > 0)
							{
								if (Bytes > 0)
								{
									// Example with RxBufferThreshold 10 and reads of 4 bytes: the
									// count goes 4, 8, 12. On the third read the 12 gathered bytes
									// are copied from bufferList into CombtRxBuf and DataReceived
									// fires. At a threshold of 0 or below nothing is gathered, and
									// the event fires with an empty buffer.
									if (iRxCount < this.ComiBufThreshold)
									{
										bufferList.AddRange(this.CombtRxBuf);
										iRxCount += Bytes;
									}

									if (iRxCount >= this.ComiBufThreshold)
									{
										this.CombtRxBuf = new byte[iRxCount];
										bufferList.CopyTo(this.CombtRxBuf);
										try
										{
											if (DataEvents_Evt != null)
											{
												this.Invoke(DataEvents_Evt, new object[] { this, ReturnMask });
											}
										}
										catch (Exception)
										{
										}
										finally
										{
											// The counters reset whether or not the handler threw.
											// Handler exceptions are swallowed, so the loop keeps
											// running.
											iRxCount = 0;
											bufferList.Clear();
										}
									}
								}
							}
						}
						catch (Exception)
						{
						}
						finally
						{
							if (gchStatusEvt.IsAllocated)
							{
								gchStatusEvt.Free();
							}
						}
					}
				}
				else
				{
					// Non-data events raise DataReceived with the fired mask and leave CombtRxBuf
					// as it was.
					if (DataEvents_Evt != null)
					{
						this.Invoke(DataEvents_Evt, new object[] { this, ReturnMask });
					}
				}
			}
			// Zeroing hEvent tells DisableEvents that the event is already closed.
			CloseHandle(ComuOvlE.hEvent);
			ComuOvlE.hEvent = System.IntPtr.Zero;

			if (gchOvl.IsAllocated)
			{
				gchOvl.Free();
			}

		}
		#endregion

		protected override void OnPaint(PaintEventArgs pe)
		{
			base.OnPaint(pe);
		}

		/// <summary>
		/// Only stores the flag. Setting it true before Open makes Open start the listener. Setting
		/// it false does not wake a running listener, which stops after its next event.
		/// </summary>
		public virtual bool cEnableEvents
		{
			get
			{
				return this.CombEnableEvents;
			}
			set
			{
				this.CombEnableEvents = value;
			}
		}

		/// <summary>
		/// An unknown name makes Encoding.GetEncoding throw after EncodingName has already changed,
		/// so oEnc keeps the previous encoder.
		/// </summary>
		public virtual string PortEncoding
		{
			get
			{
				return this.EncodingName;
			}
			set
			{
				this.EncodingName = value;
				oEnc = System.Text.Encoding.GetEncoding(this.EncodingName);
			}
		}


		/// <summary>
		/// Returns 0 after raising ErrorReceived when the port is closed or the query fails.
		/// </summary>
		public ModemStatusBits ModemStatus
		{
			get
			{
				int RetVal;
				if (hCom.ToInt32() == 0 || hCom.ToInt32() == -1)
				{
					if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "请初始化打开串口，然后使用此方法");
					return 0;
				}

				RetVal = 0;


				if (!GetCommModemStatus(hCom, ref RetVal))
				{
					if (ErrorReceivedEvent != null) ErrorReceivedEvent(this, "不能获取调制解调器状态");
					return 0;
				}
				else
				{
					return (ModemStatusBits)RetVal;
				}
			}
		}

		/// <summary>
		/// Number of queued receive bytes, or 0 when closed. The ClearCommError call also clears
		/// any pending line error.
		/// </summary>
		public int InBufferCount
		{
			get
			{
				COMSTAT MyCStat = new COMSTAT();

				int ClearErrVal = 0;

				if (hCom.ToInt32() != 0 && hCom.ToInt32() != -1)
				{
					ClearCommError(hCom, ref ClearErrVal, ref MyCStat);
					return MyCStat.cbInQue;
				}
				else
					return 0;
			}
		}

		/// <summary>
		/// The listener reads this on every pass, so a change applies from the next received chunk.
		/// </summary>
		public int RxBufferThreshold
		{
			get
			{
				return ComiBufThreshold;
			}
			set
			{
				ComiBufThreshold = value;
			}
		}

		/// <summary>
		/// Applied only in Open, through bits 8 and 9 of the DCB.
		/// </summary>
		public bool UseXonXoff
		{
			get
			{
				return this.CombUseXonXoff;
			}
			set
			{
				this.CombUseXonXoff = value;
			}
		}

		/// <summary>
		/// Write-only. The setter is ignored when the port is closed, and the EscapeCommFunction
		/// result is not checked.
		/// </summary>
		public bool Dtr
		{
			set
			{
				if (!(this.hCom.ToInt32() == 0 || this.hCom.ToInt32() == -1))
				{
					if (value)
					{
						EscapeCommFunction(this.hCom, (int)Lines.SetDtr);
					}
					else
					{
						EscapeCommFunction(this.hCom, (int)Lines.ClearDtr);
					}
				}
			}
		}

		/// <summary>
		/// Works like Dtr, for the RTS line.
		/// </summary>
		public bool Rts
		{
			set
			{
				if (!(this.hCom.ToInt32() == 0 || this.hCom.ToInt32() == -1))
				{
					if (value)
					{
						EscapeCommFunction(this.hCom, (int)Lines.SetRts);
					}
					else
					{
						EscapeCommFunction(this.hCom, (int)Lines.ClearRts);
					}
				}
			}
		}

		/// <summary>
		/// The setter keeps only the port number. An empty value becomes COM1, and a value under
		/// four characters gets a COM prefix ("3" becomes COM3). Everything from the fourth
		/// character on must parse as an int ("COM12" gives 12), so a trailing colon makes
		/// int.Parse throw. The change takes effect at the next Open.
		/// </summary>
		public virtual string PortName
		{
			get
			{
				return "COM" + this.ComPort.ToString();
			}
			set
			{
				if (value.Length == 0)
				{
					value = "COM1";
				}
				else
				{
					if (value.Length < 4)
					{
						value = "COM" + value;
					}
				}

				this.ComPort = int.Parse(value.Substring(3));
			}
		}

		/// <summary>
		/// Uses the same handle test as every method: the handle is neither 0 nor -1.
		/// </summary>
		public virtual bool IsOpen
		{
			get
			{
				return this.hCom.ToInt32() != 0 && this.hCom.ToInt32() != -1;
			}
		}

		public virtual int Timeout
		{
			get
			{
				return this.ComTimeout;
			}

			set
			{
				// A value of 0 is replaced by 500 ms. An open port gets the new driver timeout at
				// once, and Read and Read2 use it for their waits.
				this.ComTimeout = value == 0 ? 500 : value;
				this.pSetTimeout();
			}
		}

		/// <summary>
		/// Parity, DataBit, StopBits and BaudRate only store their values; Open copies them into
		/// the DCB.
		/// </summary>
		public DataParity Parity
		{
			get
			{
				return this.ComParity;
			}

			set
			{
				this.ComParity = value;
			}
		}
		public int DataBit
		{
			get
			{
				return this.ComDataBit;
			}

			set
			{
				this.ComDataBit = value;
			}
		}


		public DataStopBit StopBits
		{
			get
			{
				return this.ComStopBit;
			}

			set
			{
				this.ComStopBit = value;
			}
		}
		public int BaudRate
		{
			get
			{
				return this.ComBaudRate;
			}

			set
			{
				this.ComBaudRate = value;
			}
		}

		/// <summary>
		/// Open passes this size to SetupComm for both queues.
		/// </summary>
		public int ReadBufferSize
		{
			get
			{
				return this.ComBufferSize;
			}

			set
			{
				this.ComBufferSize = value;
			}
		}


		/// <summary>
		/// Null until the listener first delivers data. Each read replaces the array.
		/// </summary>
		public virtual byte[] InputStreamByte
		{
			get
			{
				return this.CombtRxBuf;
			}
		}

		/// <summary>
		/// Both branches decode with oEnc. The result is an empty string when nothing has been
		/// received.
		/// </summary>
		public virtual string InputStreamString
		{
			get
			{
				if (this.CombtRxBuf != null)
				{
					if (this.PortEncoding.ToLower() == "gb2312")
					{
						return this.oEnc.GetString(this.CombtRxBuf, 0, this.CombtRxBuf.Length);
					}
					else
					{
						return this.oEnc.GetString(this.CombtRxBuf, 0, this.CombtRxBuf.Length);
					}
				}
				else
					return "";
			}
		}

		#region Component Designer generated code
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			// The port is closed, and its event thread stopped, with the control.
			if (disposing)
			{
				// If CloseHandle fails, Close throws, and Dispose exits before the base class is
				// disposed.
				this.Close();
			}
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SerialPort));
			this.SuspendLayout();
			//
			// SerialPort
			//
			this.ResumeLayout(false);
		}
		#endregion
	}
}
