using System;
using System.IO;
using System.Collections;
using System.Threading;
using System.Net.Sockets;

namespace RBSP
{
	/// <summary>
	/// Class: RBSPDecoder
	/// 
	/// This class is a part of the RBSP protocol implementation, and is 
	/// responsible for decoding RBSP data from the underlying data stream (maintained by 
	/// RBSPClient). All literal frames and SV packets are decoded by this class. SV packets 
	/// are directly delivered to upper-level modules via RBSPClient's event mechanism, while 
	/// literal frames are enqueued to an internal queue for upper-level modules to retrieve.
	/// 
	/// The decoding procedures are processed in a separate thread, to maintain high decoding 
	/// throughput regardless of upper-level modules' idleness or hangup.
	/// 
	/// 
	/// 
	/// RBSP协议类库
	/// 类： RBSPDecoder
	/// 
	/// 本类的层次关系如下： RBSPClient -> RBSPDecoder ->RBSPFrame
	/// 
	/// 本类负责全部帧的解包，负责RBSP帧解码，负责将解析后的RBSP帧加入队列，供上层存取。
	/// 
	/// 本地解码操作在一个单独的线程中进行，以保证数据的正确解码，以及续接上层的工作。
	/// </summary>
	internal sealed class RBSPDecoder : IDisposable
	{
		/// <summary>
		/// Member variable: client
		/// 
		/// Upper-level recursive back-ref to RBSPClient.
		/// 
		/// 
		/// 成员变量： RBSPClient
		/// 
		/// 上层RBSPClient对象引用
		/// </summary>
		private RBSPClient client;
		/// <summary>
		/// Member variable: decoderThread
		/// 
		/// Decoder thread that handles incoming RBSP data. SV packets are directly 
		/// delivered through RBSPClient's SV event, while literal frames are temporarily 
		/// stored to the frame queue.
		/// 
		/// 
		/// 成员变量： decoderThread
		/// 
		/// 解码线程 
		/// </summary>
		private Thread decoderThread;
		/// <summary>
		/// Memver variable: queue
		/// 
		/// Frame queue buffer. Decoded literal frames are stored in this queue, waiting 
		/// to be retrieved by upper-level modules.
		/// 
		/// 
		/// 成员变量： queue
		/// 
		/// 帧队列，解码后的帧将临时缓存在其中，等待上层应用取走。
		/// </summary>
		private Queue queue;
		/// <summary>
		/// Memver variable: queueHandle
		/// 
		/// Reset event handle for callback threads who regard arrival of RBSP frames.
		/// 
		/// 
		/// 成员变量： queueHandle
		/// 
		/// 帧队列加入事件，有新帧到来时被触发。
		/// </summary>
		private ManualResetEvent queueHandle;
		/// <summary>
		/// Member variable: threadRunning
		/// 
		/// Flag signalling decoding thread's activity.
		/// 
		/// 
		/// 成员变量： threadRunning
		/// 
		/// 解码线程的运行状态位，表示工作线程是否已经启动
		/// </summary>
		private bool threadRunning;
		/// <summary>
		/// Member variable: stopFlag
		/// 
		/// Flag signalling decoding thread termination.
		/// 
		/// 
		/// 成员变量： stopFlag
		/// 
		/// 解码线程的终止位，如果设置此标志为true，则线程退出。
		/// </summary>
		private bool stopFlag;
		/// <summary>
		/// Member variable: disposed
		/// 
		/// Flag signalling the current state of this instance.
		/// Dispose method will set this flag to true.
		/// 
		/// 
		/// 成员变量： disposed
		/// 
		/// 表示工作状态
		/// 如果对象的Dispose方法被调用，则此标志为true
		/// </summary>
		private bool disposed;
		/// <summary>
		/// Member property: QueueHandle
		/// 
		/// Reset event handle for callback threads who regard arrival of RBSP frames.
		/// 
		/// 
		/// 成员属性： QueueHandle
		/// 
		/// 帧队列加入事件，有新帧到来时被触发。
		/// </summary>
		public ManualResetEvent QueueHandle
		{
			get{
				return this.queueHandle;
			}
		}

		/// <summary>
		/// Method: RBSPDecoder constructor 
		/// 
		/// Called by RBSPClient, when the engine object is constructed.
		/// This method passes RBSPClient instance and frame queue to this object,
		/// and starts the decoding thread.
		/// 构造方法
		/// 
		/// 由RBSPClient类的构造函数调用。
		/// 每个RBSPClient实例均拥有一个RBSPDecoder实例。
		/// </summary>
		/// <param name="client"> Referenc to RBSPClient instance.  </param>
		/// <param name="q"> Queue for temporary storage of literal frames. </param>
		public RBSPDecoder( RBSPClient client, Queue q)
		{
			stopFlag = false;
			threadRunning = false;

			this.client = client;
			this.queue = q;

			// Created unsignalled; only the worker sets it after an enqueue, and nothing here
			// resets it, so waiting consumers must reset it themselves once the queue is drained.
			queueHandle = new ManualResetEvent(false);

			decoderThread = new Thread( new ThreadStart(this.DecoderWorker));
			// Background so a still-running decoder never keeps the process alive on exit.
			decoderThread.IsBackground = true;
			decoderThread.Name = "RBSP Decoder thread";
			// Raised priority keeps reads flowing while upper layers are busy or blocked.
			decoderThread.Priority = ThreadPriority.AboveNormal;

			decoderThread.Start();
		}

		/// <summary>
		/// Method: Finalizer
		/// 
		/// Calls Dispose to stop the decoding thread.
		/// 
		/// 
		/// 析构函数
		/// 
		/// 本方法调用Dispose以停止解码线程。
		/// </summary>
		~RBSPDecoder()
		{
			// Runs on the finalizer thread and may wait up to 500 ms there.
			this.Dispose();
		}
		/// <summary>
		/// Method: Dispose
		/// 
		/// Stops the decoding thread and sets disposed flag to true.
		/// 
		/// 
		/// Dispose方法
		/// 
		/// 停止解码线程，将disposed标志置位。
		/// </summary>
		public void Dispose()
		{
			// Guards against a second Stop and a second SuppressFinalize when called both
			// explicitly and from the finalizer.
			if(!this.disposed)
			{
				Stop();
				this.disposed = true;
				GC.SuppressFinalize(this);
			}
		}

		/// <summary>
		/// Method: DecoderWorker
		/// 
		/// Decoding thread body. 
		/// Reads frames from the client until stopped. SV frames are broadcast directly to 
		/// upper-level via RBSPClient's event; all other frames are stored in the queue, 
		/// waiting for upper-level retrieving.
		/// 
		/// SV帧通过RBSPClient对象的事件直接抛至上层程序；其他帧解码后存入队列，以便主线程取用。
		/// 连接出错时线程退出；单帧解码或事件处理出错时丢弃该帧，继续解码。
		/// </summary>
		private void DecoderWorker()
		{
			// Set inside the worker, so a Stop that runs before the thread starts sees false and
			// does not signal or wait.
			threadRunning = true;
			while(!stopFlag)
			{
				try
				{
					// Blocks until a full frame arrives; stopFlag is checked only between reads,
					// so a stop takes effect once this call returns or throws.
					string strFrame = client.ReadFrame();
					// Null means the peer has closed the stream, so no frame will follow.
					if( strFrame == null)
						break;
					RBSPFrame frame = new RBSPFrame();
					//读到的Frame内容复制到一个新生成的对象中，这句代码原先是扔在ReadFrame方法中的，为避免引用问题扔在这里 
					frame.SetRawData( strFrame);

					if( frame.GetFrameType() == TRBSPFrameType.SV)
					{
						// SV data is raised on this decoder thread, not the UI thread, stamped
						// with local time at decode; a slow handler delays every later frame.
						client.GenerateSVEvent( frame.GetSVData(), DateTime.Now);
					}
					else
					{
						// Enqueue and signal under the queue's SyncRoot so a consumer holding the
						// same lock never sees the event set with nothing queued.
						lock( queue.SyncRoot)
						{
							queue.Enqueue( frame);
							queueHandle.Set();
						}
					}
				}
				catch(ThreadAbortException)
				{
					stopFlag = true;
				}
				catch(IOException)				//somebody invoked RBSPClient.stream.Close(), Dispose(), etc while we're waiting
				{
					stopFlag = true;
				}
				catch(SocketException)
				{
					stopFlag = true;
				}
				catch(ObjectDisposedException)	//the client was closed by Disconnect before Stop
				{
					stopFlag = true;
				}
				catch(Exception)
				{
					// A malformed frame or a failing SV handler loses only that frame; decoding goes
					// on with the next one.
				}
			}
			threadRunning = false;
		}

		/// <summary>
		/// Method: Stop
		/// 
		/// Signals DecoderThread to terminate and waits for it up to 500 ms.
		/// Called by Dispose.
		/// 
		/// 
		/// 方法： Stop
		/// 
		/// 此方法在Dispose中被调用.
		/// 
		/// 本方法用于终止解码线程的工作。
		/// </summary>
		private void Stop()
		{
			if( threadRunning)
			{
				// Join waits at most 500 ms; if the worker is still blocked in ReadFrame it keeps
				// running after Stop returns.
				stopFlag = true;
				decoderThread.Join(500);
			}
		}
	}
}
