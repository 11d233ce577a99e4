/*
 * Fetches a comma-separated list of text from another Windows program over DDE. WebDataFetcher
 * owns one DdeClient, created in its constructor. getWBU connects to the service named by the
 * caller on a fixed topic, requests one fixed item as text, decodes it with the system default
 * encoding and splits it on commas. DdeClient wraps the user32 DDE calls: its constructor
 * registers a DDE instance, Connect opens at most one conversation, RequestData makes a blocking
 * request on it, and Disconnect closes it. Connect must succeed before RequestData returns
 * anything.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;
using Dde;
namespace LibWebU
{
	public class WebDataFetcher : IDisposable
	{
		private DdeClient ddeClient;

		public WebDataFetcher()
		{
			ddeClient = new DdeClient();
		}

		~WebDataFetcher()
		{
			Dispose();
		}

		public void Dispose()
		{
			if (ddeClient != null)
			{
				ddeClient.Dispose();
			}
		}

		/// <summary>
		/// Returns null if the connection or the request fails, and disconnects on both paths that
		/// connected. For example, received text "a,b,c" gives three elements, while empty text
		/// gives one empty string.
		/// </summary>
		public string[] getWBU(string WB)
		{
			if (ddeClient.Connect(WB, "DDE_WBRequestWarehouseData") != IntPtr.Zero)
			{
				byte[] array = ddeClient.RequestData("WBgetWarehouseTopic", DdeClient.ClipboardFormat.Text);
				if (array != null)
				{
					// The byte count from DdeGetData includes any trailing NUL characters, so they
					// are trimmed here so they don't end up in the last field.
					string s = Encoding.Default.GetString(array).TrimEnd('\0');
					ddeClient.Disconnect();
					return s.Split(new char[1] { ',' });
				}
				ddeClient.Disconnect();
				return null;
			}
			return null;
		}
	}
}
namespace Dde
{
	internal sealed class DdeClient : IDisposable
	{
		internal enum ClipboardFormat : uint
		{
			Text = 1u
		}

		private enum TransactionType : uint
		{
			Request = 0x20B0u
		}

		private enum DdeResult : uint
		{
			NoError = 0u
		}

		private delegate IntPtr DdeCallback(TransactionType type, ClipboardFormat format, IntPtr conversation, IntPtr stringHandle1, IntPtr stringHandle2, IntPtr dataHandle, uint data1, uint data2);

		private uint instanceId;

		private uint timeout;

		private IntPtr conversation;

		/// <summary>
		/// Keeps a reference to the delegate passed to DdeInitialize, so the garbage collector
		/// doesn't reclaim it while unmanaged code can still call it.
		/// </summary>
		private readonly DdeCallback callback;

		[DllImport("USER32.DLL", EntryPoint = "DdeClientTransaction", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.StdCall)]
		private static extern IntPtr DdeClientTransaction(byte[] data, uint dataLength, IntPtr conversation, IntPtr item, ClipboardFormat format, TransactionType type, uint timeout, ref uint result);

		[DllImport("USER32.DLL", EntryPoint = "DdeCreateStringHandleW", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.StdCall)]
		private static extern IntPtr DdeCreateStringHandle(uint instanceId, string text, int codePage);

		[DllImport("USER32.DLL", EntryPoint = "DdeDisconnect", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.StdCall)]
		private static extern bool DdeDisconnect(IntPtr conversation);

		[DllImport("USER32.DLL", EntryPoint = "DdeFreeStringHandle", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.StdCall)]
		private static extern bool DdeFreeStringHandle(uint instanceId, IntPtr stringHandle);

		[DllImport("USER32.DLL", EntryPoint = "DdeInitializeW", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.StdCall)]
		private static extern DdeResult DdeInitialize(ref uint instanceId, DdeCallback callback, uint command, uint reserved);

		[DllImport("USER32.DLL", EntryPoint = "DdeGetData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.StdCall)]
		private static extern uint DdeGetData(IntPtr dataHandle, byte[] destination, uint maxLength, uint offset);

		[DllImport("USER32.DLL", EntryPoint = "DdeUninitialize", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.StdCall)]
		private static extern bool DdeUninitialize(uint instanceId);

		[DllImport("USER32.DLL", EntryPoint = "DdeConnect", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.StdCall)]
		private static extern IntPtr DdeConnect(uint instanceId, IntPtr service, IntPtr topic, IntPtr context);

		/// <summary>
		/// Answers every transaction it receives with a zero handle, so this client does nothing
		/// with callbacks.
		/// </summary>
		private IntPtr OnDdeCallback(TransactionType type, ClipboardFormat format, IntPtr conversation, IntPtr stringHandle1, IntPtr stringHandle2, IntPtr dataHandle, uint data1, uint data2)
		{
			return IntPtr.Zero;
		}

		public DdeClient()
		{
			// The timeout is in milliseconds, so each request waits up to 30 seconds.
			timeout = 30000u;
			instanceId = 0u;
			callback = new DdeCallback(OnDdeCallback);
			// On failure instanceId is reset to zero, which makes Dispose skip DdeUninitialize.
			if (DdeInitialize(ref instanceId, callback, 16u, 0u) != DdeResult.NoError)
			{
				instanceId = 0u;
			}
		}

		~DdeClient()
		{
			Dispose();
		}

		public void Dispose()
		{
			if (instanceId == 0u)
			{
				return;
			}
			DdeUninitialize(instanceId);
			GC.SuppressFinalize(this);
		}

		public IntPtr Connect(string service, string topic)
		{
			// Only one conversation at a time is allowed, so a second Connect returns zero until
			// Disconnect is called.
			if (conversation != IntPtr.Zero)
			{
				return IntPtr.Zero;
			}
			// Code page 1200 is UTF-16, matching the Unicode marshalling of the string. A zero
			// handle counts as failure only for a non-empty name and is otherwise passed on as
			// zero.
			IntPtr serviceHandle = DdeCreateStringHandle(instanceId, service, 1200);
			if (serviceHandle == IntPtr.Zero && service.Length != 0)
			{
				return IntPtr.Zero;
			}
			IntPtr topicHandle = DdeCreateStringHandle(instanceId, topic, 1200);
			if (topicHandle == IntPtr.Zero && topic.Length != 0)
			{
				if (serviceHandle != IntPtr.Zero)
				{
					DdeFreeStringHandle(instanceId, serviceHandle);
				}
				return IntPtr.Zero;
			}
			// The string handles are freed whether or not DdeConnect succeeds. A zero result is
			// stored as is, so a failed connect leaves the client free to try again.
			conversation = DdeConnect(instanceId, serviceHandle, topicHandle, IntPtr.Zero);
			if (topicHandle != IntPtr.Zero)
			{
				DdeFreeStringHandle(instanceId, topicHandle);
			}
			if (serviceHandle != IntPtr.Zero)
			{
				DdeFreeStringHandle(instanceId, serviceHandle);
			}
			return conversation;
		}

		public bool Disconnect()
		{
			if (conversation == IntPtr.Zero)
			{
				return false;
			}
			bool result = DdeDisconnect(conversation);
			// The field is cleared whatever DdeDisconnect returns, so a later Connect is not
			// blocked.
			conversation = IntPtr.Zero;
			return result;
		}

		public byte[] RequestData(string item, ClipboardFormat format)
		{
			if (conversation == IntPtr.Zero)
			{
				return null;
			}
			IntPtr itemHandle = DdeCreateStringHandle(instanceId, item, 1200);
			if (itemHandle == IntPtr.Zero && item.Length != 0)
			{
				return null;
			}
			uint result = 0u;
			// With no outgoing data, this call blocks until the server answers or the timeout
			// passes. A zero result means no data.
			IntPtr dataHandle = DdeClientTransaction(null, 0u, conversation, itemHandle, format, TransactionType.Request, timeout, ref result);
			if (itemHandle != IntPtr.Zero)
			{
				DdeFreeStringHandle(instanceId, itemHandle);
			}
			if (dataHandle == IntPtr.Zero)
			{
				return null;
			}
			// The first call, with no buffer, returns the size of the data. The second call copies
			// that many bytes. For example, a size of 6 gives a 6-byte array.
			uint length = DdeGetData(dataHandle, null, 0u, 0u);
			byte[] array = new byte[length];
			DdeGetData(dataHandle, array, length, 0u);
			return array;
		}
	}
}
