using System;
using System.Data;
using System.Collections;
using System.Collections.Generic;
using System.Threading;

namespace RBSP
{
	/// <summary>
	/// Base, transport independent class for client interface to the RBSP server.
	/// </summary>
	public abstract class RBSPClient
	{
		/// <summary>
		/// Delegate for reporting reception of block list entries while processing an synchronous request 
		/// </summary>
		/// <param name="e">Object that contains block progress information</param>
		public delegate void ListProgressChangedEventHandler(ListEventArgs e);

		/// <summary>
		/// Delegate for reporting reception of unsolicited refreshed variables frames
		/// </summary>
		/// <param name="e">Object that contains refreshed variables data</param>
		public delegate void RefreshedVarsHandler(SVEventArgs e);

		/// <summary>
		/// Result of a keep alive check
		/// </summary>
		public enum KeepAliveStatus {Ok, Ko, Busy};

		#region Class private members
		/// <summary>
		/// Moves Invalid to Idle on Start. Each request sets Busy and restores Idle on exit, and
		/// Stop sets Invalid.
		/// </summary>
		private TRBSPState state;

		private RBSPDecoder decoder;
		private RBSPEncoder encoder;

		// Queues between main thread and encoder/decoder threads
		private Queue sendQueue;
		/// <summary>
		/// Filled by the decoder thread and drained by request methods. Every access is made under
		/// its SyncRoot.
		/// </summary>
		private Queue recvQueue;

		// Timeout for commands
		private int timeout;

		// Cancels current list transfer
		private bool abortAsyncRequestFlag;

		// KeepAlive() blocker
		private readonly object sync = new object();	 

		// Support for async requests
		private class ListAsyncResult: IAsyncResult
		{
			private List<String[]> _stateObject;
			private System.Threading.ManualResetEvent _operationCompleted;
			private RBSPClient _caller;
			private AsyncCallback _callback;
			private Exception _exception;

			private bool _completed;

			public ListAsyncResult(RBSPClient caller, AsyncCallback callback)
			{
				_stateObject = new List<String[]>();
				_caller = caller;
				_callback = callback;
				_operationCompleted = new System.Threading.ManualResetEvent(false);
				_exception = null;
			}

			public List<String[]> List
			{
				set 
				{
					_stateObject = value;
					// Setting the list is the only thing that marks the operation completed. If
					// ListVars throws, IsCompleted stays false, even though the wait handle is
					// still signalled.
					_completed = true;
				}
			}

			public AsyncCallback Callback
			{
				get
				{
					return _callback;
				}
			}

			public Exception Exception
			{
				get
				{
					return _exception;
				}
				set
				{
					_exception = value;
				}
			}


			// AsyncResult members
			public object AsyncState
			{
				get
				{
					return _stateObject;
				}
			}
			public System.Threading.WaitHandle AsyncWaitHandle
			{
				get
				{
					return _operationCompleted;
				}
			}
			public bool CompletedSynchronously
			{
				get
				{
					// The work always runs on a pool thread, so completion is never synchronous.
					return false;
				}
			}
			public bool IsCompleted
			{
				get
				{
					return _completed;
				}
			}

		}
		#endregion

		#region Events Handling
		/// <summary>
		/// Inbicates when the list of refreshed variables changes and provides its current value
		/// </summary>
		public event System.EventHandler<SVEventArgs> RefreshedVarsChanged;

		/// <summary>
		/// Indicates that the a new item has been received when a synchronous request is in progress,
		/// containing the total and current number of items
		/// </summary>
		public event System.EventHandler<ListEventArgs> ListProgressChanged;
		#endregion

		#region Abstract Interface
		/// <summary>
		/// Check transport connection state
		/// </summary>
		public abstract bool IsConnected();

		/// <summary>
		/// Disconnect communication transport
		/// </summary>
		public abstract void Disconnect();

		#region Synchronous connection methods
		/// <summary>
		/// Active transport connection open
		/// </summary>
		public abstract void Connect();

		/// <summary>
		/// Complete pending (asynchronous) connection process started by BeginConnect()
		/// </summary>
		public abstract void EndConnect(IAsyncResult asyncResult);
		#endregion

		#region Asynchronous connection methods
		/// <summary>
		/// Active transport connection open
		/// </summary>
		public abstract IAsyncResult BeginConnect(AsyncCallback callback);
		#endregion

		/// <summary>
		/// Transport RBSP frame data tx
		/// </summary>
		protected internal abstract void WriteFrame(ref byte[] buffer, int len); 

		/// <summary>
		/// Transport RBSP frame request
		/// </summary>
		/// <returns>Frame buffer (without final CRLF) and frame data length</returns>
		protected internal abstract string ReadFrame();
		#endregion

		#region Internal methods

		/// <summary>
		/// Generates RefreshedVarsChanged event handling
		/// </summary>
		protected internal void GenerateSVEvent(Dictionary<byte, String> varList, DateTime timestamp)
		{
			// Handlers run synchronously on the thread that calls this method, not on the thread
			// that issued requests.
			if (RefreshedVarsChanged != null)
			{
				RefreshedVarsChanged(this, new SVEventArgs(varList, timestamp));
			}
		}
		#endregion

		/// <summary>
		/// Initializes the transport independent base class
		/// </summary>
		/// <param name="timeout">Timeout</param>
		public RBSPClient(int timeout)
		{
			// The client is unusable until Start creates the encoder and decoder and sets the
			// state to Idle.
			state = TRBSPState.rbspInvalid;
			
			sendQueue = new Queue();
			recvQueue = new Queue();

			this.timeout = timeout;
		}

		/// <summary>
		/// Start RBSPClient operation
		/// </summary>
		protected void Start()
		{
			// Start message processing threads
			encoder = new RBSPEncoder(this, sendQueue);		
			// The decoder's QueueHandle is the event that all response loops wait on. It must
			// exist before any request is made.
			decoder = new RBSPDecoder(this, recvQueue);

			// Client ready
			state = TRBSPState.rbspIdle;
		}

		/// <summary>
		/// Stop RBSPClient operation
		/// </summary>
		protected void Stop()
		{
			// Stop message processing threads
			if (encoder != null)
			{
				// Disposing stops the worker threads. Setting the state to Invalid afterwards
				// makes later requests return false or null, or throw InvalidOperationException,
				// instead of using the disposed objects.
				encoder.Dispose();
				encoder = null;
			}

			if (decoder != null)
			{
				decoder.Dispose();
				decoder = null;
			}

			// Invalidate client
			state = TRBSPState.rbspInvalid;
		}

		/// <summary>
		/// Waits for a frame of the expected type in the receive queue
		/// </summary>
		/// <param name="expectedResponse">Expected response type</param>
		/// <returns>Received frame</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		private RBSPFrame PopFrame(TRBSPFrameType expectedResponse)
		{
			RBSPFrame dataFrame = null;
			bool    responseReceived = false;
			bool    rejected = false;

			// Check all response available in queue until received or timeout
			while (responseReceived = decoder.QueueHandle.WaitOne(timeout, false))
			{
				// Get frame from received queue
				lock (recvQueue.SyncRoot)
				{
					dataFrame = recvQueue.Dequeue() as RBSPFrame;

					// Reset only when the queue is empty, under the queue lock. Otherwise frames
					// still queued would be left without a signal and the next WaitOne would time
					// out.
					if (recvQueue.Count == 0)
						decoder.QueueHandle.Reset();
				}

				if (dataFrame.GetFrameType() == expectedResponse)
					break;

				// Service rejected, error message will be raised
				if (dataFrame.GetFrameType() == TRBSPFrameType.Negative)
				{
					rejected = true;
					break;
				}
			}

			// Check if service has been rejected
			if (rejected)
			{
				string s=string.Empty;

				// Anomalous rejects may not come with information
				try
				{
					if (dataFrame != null)
						s = dataFrame.GetDataFields()[1];
				}
				catch
				{
				}

				// Raise exception to caller
				throw new RequestFailedException(s, null);
			}

			// No response received
			if (!responseReceived)
				throw new TimeoutException("Timeout waiting response for command");

			return(dataFrame);
		}

		/// <summary>
		/// Cleans the receive queue and sends a frame to the server
		/// </summary>
		/// <param name="frame">Frame to send</param>
		private void PushFrame(RBSPFrame frame)
		{
			// Clean receive queue
			lock (recvQueue.SyncRoot)
			{
				// Stale frames from an earlier, abandoned or timed-out request are dropped before
				// sending. Otherwise PopFrame could take one of them as this request's response.
				recvQueue.Clear();
				decoder.QueueHandle.Reset();
			}

			// Send request to server
			lock (sendQueue.SyncRoot)
			{
				sendQueue.Enqueue(frame);
				encoder.QueueHandle.Set();
			}
		}

		/// <summary>
		/// Service request that doesn't return a value and doesn't require parameters
		/// </summary>
		/// <param name="request">Request type</param>
		/// <param name="expectedResponse">Expected response type</param>
		/// <returns>True if the requested service was actually processed by the server</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		private bool checkService(TRBSPFrameType request, TRBSPFrameType expectedResponse)
		{
			return checkService(request, expectedResponse, null);
		}

		/// <summary>
		/// Service request that doesn't return a value 
		/// </summary>
		/// <param name="request">Request type</param>
		/// <param name="expectedResponse">Expected response type</param>
		/// <param name="parameters">Service request parameters</param>
		/// <returns>True if the requested service was actually processed by the server</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		private bool checkService(TRBSPFrameType request, TRBSPFrameType expectedResponse, string[] parameters)
		{
			lock (sync)
			{
				bool    serviceChecked = false;
				bool    responseReceived = false;
				bool    rejected = false;

				RBSPFrame dataFrame = null;

				try
				{

					// Check frame decoder state
					if (state != TRBSPState.rbspIdle)
						return(false);

					// Busy marks the client as in use for the whole exchange. The finally block
					// restores Idle, whatever the outcome: success, reject, timeout or any other
					// exception, unless Stop has made the client Invalid meanwhile.
					state = TRBSPState.rbspBusy;

					// Clean receive queue
					lock (recvQueue.SyncRoot)
					{
						recvQueue.Clear();
						decoder.QueueHandle.Reset();
					}

					// Send request to server
					lock (sendQueue.SyncRoot)
					{
						sendQueue.Enqueue(
							new RBSPFrame(request, parameters));

						encoder.QueueHandle.Set();
					}

					// Check all response available in queue until received or timeout
					while (responseReceived = decoder.QueueHandle.WaitOne(timeout, false))
					{
						// Get frame from received queue
						lock (recvQueue.SyncRoot)
						{
							dataFrame = recvQueue.Dequeue() as RBSPFrame;

							if (recvQueue.Count == 0)
								decoder.QueueHandle.Reset();
						}

						if (dataFrame.GetFrameType() == expectedResponse)
						{
							serviceChecked = true;
							break;
						}
						else
							// Service rejected, error message will be raised
							if (dataFrame.GetFrameType() == TRBSPFrameType.Negative)
						{
							rejected = true;
							break;
						}
					}

					// Check if service has been rejected
					if (rejected)
					{
						string s=string.Empty;

						// Anomalous rejects may not come with information
						try
						{
							if (dataFrame != null)
								s = dataFrame.GetDataFields()[1];
						}
						catch
						{
						}

						// Raise exception to caller
						throw new RequestFailedException(s, null);
					}

					// No response received
					if (!responseReceived)
						throw new TimeoutException("Timeout waiting response for command <" + request + ">");
				}
				catch (Exception e)
				{
					throw e;
				}
				finally
				{
					if (state == TRBSPState.rbspBusy)
						state = TRBSPState.rbspIdle;
				}

				// True only when the expected response type arrived. Rejects and timeouts leave by
				// exception instead.
				return(serviceChecked);
			}
		}



		/// <summary>
		/// Service request that returns a list of string[] values and doesn't require parameters
		/// </summary>
		/// <param name="request">Request type</param>
		/// <param name="expectedResponse">Expected list item response type</param>
		/// <returns>Requested data</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		private List<string[]> ListAnything(TRBSPFrameType request, TRBSPFrameType expectedResponse)
		{
			return ListAnything(request, expectedResponse, null);	
		}

		/// <summary>
		/// Service request that returns a list of string[] values and doesn't require parameters
		/// </summary>
		/// <param name="request">Request type</param>
		/// <param name="expectedResponse">Expected list item response type</param>
		/// <param name="parameters">Service request parameters</param>
		/// <returns>Requested data</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		private List<string[]> ListAnything(TRBSPFrameType request, TRBSPFrameType expectedResponse, string[] parameters)
		{
			lock (sync)
			{
				// The abort flag is cleared at the start of every list request. An
				// AbortAsyncRequest call made before the request starts has no effect.
				abortAsyncRequestFlag = false;
				List<string[]> itemList = null;
				bool    responseReceived = false;
				bool    rejected = false;

				int numItems=0;
				int numItemsSave = 0;

				RBSPFrame dataFrame = null;

				try
				{
					// Check frame decoder state
					if (state != TRBSPState.rbspIdle)
						return (null);

					// Get exclusive use of the client
					state = TRBSPState.rbspBusy;

					// Clean receive queue
					lock (recvQueue.SyncRoot)
					{
						recvQueue.Clear();
						decoder.QueueHandle.Reset();
					}

					// Send Request
					lock (sendQueue.SyncRoot)
					{
						sendQueue.Enqueue(
							new RBSPFrame(request, parameters));
						encoder.QueueHandle.Set();
					}

					// Get response 

					// Check all response available in queue until received or timeout
					while (responseReceived = decoder.QueueHandle.WaitOne(timeout, false))
					{
						// Get frame from received queue
						lock (recvQueue.SyncRoot)
						{
							dataFrame = recvQueue.Dequeue() as RBSPFrame;

							if (recvQueue.Count == 0)
								decoder.QueueHandle.Reset();
						}

						if (dataFrame.GetFrameType() == expectedResponse)
						{
							// Field 1 of the header frame is the number of ListItem frames that
							// follow. With a count of 0, the item loop is skipped and an empty
							// list is returned.
							numItems = Convert.ToInt32(dataFrame[1]);
							numItemsSave = numItems;

							itemList = new List<String[]>(numItems);

							break;
						}
						else
							// Service rejected, error message will be raised
							if (dataFrame.GetFrameType() == TRBSPFrameType.Negative)
						{
							rejected = true;
							break;
						}
					}

					// Check if service has been rejected
					if (rejected)
					{
						string s=string.Empty;

						// Anomalous rejects may not come with information
						try
						{
							if (dataFrame != null)
								s = dataFrame.GetDataFields()[1];
						}
						catch
						{
						}

						// Raise exception to caller
						throw new RequestFailedException(s, null);
					}

					// No response received
					if (!responseReceived)
						throw new TimeoutException("Timeout waiting response for command <" + request + ">");

					// Transfer messages until all elements are received, an unexpected frame arrives or timeout
					while (!abortAsyncRequestFlag && numItems > 0 &&
						(responseReceived = decoder.QueueHandle.WaitOne(timeout, false)))
					{
						// Get item from received queue
						lock (recvQueue.SyncRoot)
						{
							dataFrame = recvQueue.Dequeue() as RBSPFrame;

							if (recvQueue.Count == 0)
								decoder.QueueHandle.Reset();
						}

						if (dataFrame.GetFrameType() == TRBSPFrameType.ListItem)
						{
							// Add item to list
							itemList.Add(dataFrame.GetDataFields());

							// Report progress
							if (ListProgressChanged != null)
								ListProgressChanged(this, 
									new ListEventArgs(numItemsSave, numItemsSave-numItems+1));

							// Item received
							numItems--;
						}
						else
							break;
					}

					// No item received
					if (!responseReceived)
						throw new TimeoutException("Timeout waiting list item for request <" + request + ">");
				}
				catch (Exception e)
				{
					throw e;
				}
				finally
				{
					if (state == TRBSPState.rbspBusy)
						state = TRBSPState.rbspIdle;
				}

				return(itemList);
			}
		}

		/// <summary>
		/// Service request that returns a block of points in string format
		/// </summary>
		/// <param name="request">Request type</param>
		/// <param name="expectedResponse">Expected point block response type</param>
		/// <param name="parameters">Service request parameters</param>
		/// <returns>Requested data</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		private BSTable GetTablePoints(TRBSPFrameType request, TRBSPFrameType expectedResponse, string[] parameters)
		{
			lock (sync)
			{
				abortAsyncRequestFlag = false;
				BSTable table = null;

				RBSPFrame dataFrame = null;

				try
				{
					// Check frame decoder state
					if (state != TRBSPState.rbspIdle)
						return(null);

					state = TRBSPState.rbspBusy;

					// Send Request
					PushFrame( new RBSPFrame(request, parameters) );

					// Response
					dataFrame = PopFrame(expectedResponse);

					int rows=0;
					int cols=0;
					int numItems=0;

					if (dataFrame != null)
						table = new BSTable(dataFrame[1], (TRBSPTableType)Enum.Parse(typeof(TRBSPTableType), dataFrame[2], ignoreCase: true));

					double[] rowHeaders = null;

					switch (table.TableType)
					{
						case TRBSPTableType.Standard:
							// For Standard tables, field 3 of the header is the row count and
							// field 4 the column count. Advanced tables give them in the opposite
							// order.
							rows = Convert.ToInt32(dataFrame[3]);
							cols = Convert.ToInt32(dataFrame[4]);
							numItems = rows;

							// First points block line contains the row header
							dataFrame = PopFrame(TRBSPFrameType.ListItem);

							// Data contains first row values, first is row header
							rowHeaders = new double[dataFrame.GetFieldCount() - 1];
							for (int i = 1; i < dataFrame.GetFieldCount(); i++)
								rowHeaders[i - 1] = Convert.ToDouble(dataFrame[i]);

							// The second ListItem frame holds the column header values. Each one
							// becomes a DataTable column name, after the blank row-header column.
							dataFrame = PopFrame(TRBSPFrameType.ListItem);

							// Build table columns, first column header is void
							table.Columns.Add(" ", typeof(double));
							for (int i = 1; i < dataFrame.GetFieldCount(); i++)
							{
								table.Columns.Add(dataFrame[i], typeof(double));
							}

							// Row header and first row are already built
							while (!abortAsyncRequestFlag && numItems > 0)
							{
								// Receive next row
								dataFrame = PopFrame(TRBSPFrameType.ListItem);

								// Add row headers
								DataRow newRow = table.NewRow();
								// rows - numItems counts 0, 1, … as rows arrive. With rows = 4,
								// the headers are taken in order from index 0 to index 3.
								newRow.SetField(0, rowHeaders[rows - numItems]);

								// Add row data
								for (int i = 1; i < dataFrame.GetFieldCount(); i++)
								{
									newRow.SetField(i, Convert.ToDouble(dataFrame[i]));
								}

								table.Rows.Add(newRow);
								
								// Row is complete
								numItems--;
							}
			
							break;

						case TRBSPTableType.Advanced:

							// Advanced tables swap fields 3 and 4 relative to Standard: here field
							// 3 is the column count and field 4 the row count.
							rows = Convert.ToInt32(dataFrame[4]);
							cols = Convert.ToInt32(dataFrame[3]);
							numItems = rows;

							// First points block line contains column headers 
							dataFrame = PopFrame(TRBSPFrameType.ListItem);

							// Data contains first row values, first is row header
							rowHeaders = new double[dataFrame.GetFieldCount() - 1];
							for (int i = 1; i < dataFrame.GetFieldCount(); i++)
								rowHeaders[i - 1] = Convert.ToDouble(dataFrame[i]);

							// Build table columns, first column header is empty, name visibility is controlled by the receiver
							table.Columns.Add(" ", typeof(double));
							// Each logical column becomes a "v"/"a" pair. With cols = 3 the
							// columns are " ", v0, a0, v1, a1, v2, a2, which is 7 in total.
							for (int i = 0; i < cols; i++)
							{
								table.Columns.Add("v" + Convert.ToString(i), typeof(double));
								table.Columns.Add("a" + Convert.ToString(i), typeof(double));
							}

							// Row header and first row are already built
							while (!abortAsyncRequestFlag && numItems > 0)
							{
								// Receive next row
								dataFrame = PopFrame(TRBSPFrameType.ListItem);

								// Add row headers
								DataRow newRow = table.NewRow();
								newRow.SetField(0, rowHeaders[rows - numItems]);

								// Add row data
								for (int i = 1; i < dataFrame.GetFieldCount(); i = i+2)
								{
									newRow.SetField(i, Convert.ToDouble(dataFrame[i]));
									newRow.SetField(i+1, Convert.ToDouble(dataFrame[i+1]));
								}

								table.Rows.Add(newRow);

								// Row is complete
								numItems--;
							}

							break;
					}
			
				}
				catch (Exception e)
				{
					throw e;
				}
				finally
				{
					if (state == TRBSPState.rbspBusy)
						state = TRBSPState.rbspIdle;
				}

				return(table);
			}
		}




		/// <summary>
		/// Service request that returns a block of points in polar format
		/// </summary>
		/// <param name="request">Request type</param>
		/// <param name="expectedResponse">Expected point block response type</param>
		/// <param name="parameters">Service request parameters</param>
		/// <returns>Requested data</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		private BSPolar GetPolarPoints(TRBSPFrameType request, TRBSPFrameType expectedResponse, string[] parameters)
		{
			lock (sync)
			{
				abortAsyncRequestFlag = false;
				BSPolar polar = null;

				RBSPFrame dataFrame = null;

				try
				{
					// Check frame decoder state
					if (state != TRBSPState.rbspIdle)
						return(null);

					state = TRBSPState.rbspBusy;

					// Send Request
					PushFrame( new RBSPFrame(request, parameters) );

					// Response
					dataFrame = PopFrame(expectedResponse);

					int rows=0;
					int cols=0;
					int numItems=0;

					if (dataFrame != null)
						polar = new BSPolar(dataFrame[1], (TRBSPPolarType)Enum.Parse(typeof(TRBSPPolarType), dataFrame[2], ignoreCase: true));

					string[] rowHeaders = null;


					switch (polar.TableType)
					{
						case TRBSPPolarType.Standard:

							// Standard polars have a fixed shape. Of the 22 frames, 1 is the
							// column header frame and 21 are data rows, one for each entry in
							// rowHeaders.
							rows = 22;
							cols = 11;
							numItems = rows;
							rowHeaders = new string[21] {"20","30","40","50","60","70","80","90","100","110","120","130","140","150","160","170","180","VMG Up Target","TWA Up Target","VMG Down Target","TWA Down Target"};

							// First points block line contains the columns header
							dataFrame = PopFrame(TRBSPFrameType.ListItem);

							// Build table columns, first column header is void
							polar.Columns.Add(" ", typeof(String));
							for (int i = 1; i < dataFrame.GetFieldCount(); i++)
							{
								polar.Columns.Add(dataFrame[i], typeof(double));
							}

							// Row header and first row are already built
							numItems = numItems - 1;
							while (!abortAsyncRequestFlag && numItems > 0)
							{
								// Receive next row
								dataFrame = PopFrame(TRBSPFrameType.ListItem);

								// Add row headers
								DataRow newRow = polar.NewRow();
								newRow.SetField(0, rowHeaders[(rows - numItems) - 1]);

								// Add row data
								for (int i = 1; i < dataFrame.GetFieldCount(); i++)
								{
									newRow.SetField(i, Convert.ToDouble(dataFrame[i]));
								}

								polar.Rows.Add(newRow);

								// Row is complete
								numItems--;
							}
			
							break;

						case TRBSPPolarType.Advanced:

							// The +1 counts the header frame in rows. Fields 5 and 6 of the header
							// give the upwind and downwind target column indexes.
							rows = Convert.ToInt32(dataFrame[3]) + 1;
							cols = Convert.ToInt32(dataFrame[4]);
							polar.UpWindTargetColumn = Convert.ToInt32(dataFrame[5]);
							polar.DownWindTargetColumn = Convert.ToInt32(dataFrame[6]);
							numItems = rows;

							// First points block line contains column headers 
							dataFrame = PopFrame(TRBSPFrameType.ListItem);

							// Build table columns, first column header is empty, name visibility is controlled by the receiver
							polar.Columns.Add(" ", typeof(double));

							// Data contains first row values, first is row header
							double[] rowHeader = new double[dataFrame.GetFieldCount() - 1];
							for (int i = 1; i < dataFrame.GetFieldCount(); i++)
								rowHeader[i - 1] = Convert.ToDouble(dataFrame[i]);

							// The header frame has been consumed. The remaining numItems equals
							// the number of data rows, and each one takes rowHeader[(rows -
							// numItems) - 1], starting at index 0.
							numItems--;
							for (int i = 0; i < cols; i++)
							{
								polar.Columns.Add("v" + Convert.ToString(i), typeof(double));
								polar.Columns.Add("a" + Convert.ToString(i), typeof(double));
							}

							// Row header and first row are already built
							while (!abortAsyncRequestFlag && numItems > 0)
							{
								// Receive next row
								dataFrame = PopFrame(TRBSPFrameType.ListItem);

								// Add row headers
								DataRow newRow = polar.NewRow();
								newRow.SetField(0, rowHeader[(rows - numItems) - 1]);

								// Add row data
								for (int i = 1; i < dataFrame.GetFieldCount(); i = i+2)
								{
									newRow.SetField(i, Convert.ToDouble(dataFrame[i]));
									newRow.SetField(i+1, Convert.ToDouble(dataFrame[i+1]));
								}

								polar.Rows.Add(newRow);

								// Row is complete
								numItems--;
							}

							break;
					}
			
				}
				catch (Exception e)
				{
					throw e;
				}
				finally
				{
					if (state == TRBSPState.rbspBusy)
						state = TRBSPState.rbspIdle;
				}

				return(polar);
			}
		}

		/// <summary>
		/// Service request that returns a curve of points in string format
		/// </summary>
		/// <param name="request">Request type</param>
		/// <param name="expectedResponse">Expected point block response type</param>
		/// <param name="parameters">Service request parameters</param>
		/// <returns>Requested data</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		private BSCurve GetCurvePoints(TRBSPFrameType request, TRBSPFrameType expectedResponse, string[] parameters)
		{
			lock (sync)
			{
				abortAsyncRequestFlag = false;
				BSCurve curve = null;

				RBSPFrame dataFrame = null;

				try
				{
					// Check frame decoder state
					if (state != TRBSPState.rbspIdle)
						return(null);

					state = TRBSPState.rbspBusy;

					// Send Request
					PushFrame( new RBSPFrame(request, parameters) );

					// Response
					dataFrame = PopFrame(expectedResponse);

					int numItems=0;

					if (dataFrame != null)
						curve = new BSCurve(dataFrame[1], (TRBSPCurveType)Enum.Parse(typeof(TRBSPCurveType), dataFrame[2], ignoreCase: true));

					switch (curve.TableType)
					{
						// Standard and Advanced curves share the same X/Y layout.
						case TRBSPCurveType.Standard:
						case TRBSPCurveType.Advanced:
							// Field 3 of the header is the number of points. Each ListItem frame
							// carries X in field 1 and Y in field 2.
							numItems = Convert.ToInt32(dataFrame[3]);

							// Build table columns
							curve.Columns.Add("X", typeof(double));
							curve.Columns.Add("Y", typeof(double));

							while (!abortAsyncRequestFlag && numItems > 0)
							{
								// Receive next row
								dataFrame = PopFrame(TRBSPFrameType.ListItem);

								// Add row data
								DataRow newRow = curve.NewRow();
								newRow.SetField(0, Convert.ToDouble(dataFrame[1]));
								newRow.SetField(1, Convert.ToDouble(dataFrame[2]));

								curve.Rows.Add(newRow);

								// Row is complete
								numItems--;
							}

							break;

					}

				}
				catch (Exception e)
				{
					throw e;
				}
				finally
				{
					if (state == TRBSPState.rbspBusy)
						state = TRBSPState.rbspIdle;
				}

				return(curve);
			}
		}


		/// <summary>
		/// Service request that returns a string value
		/// </summary>
		/// <param name="request">Request type</param>
		/// <param name="expectedResponse">Expected response type</param>
		/// <param name="parameters">Service request parameters</param>
		/// <returns>Requested data title</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		private string StringService(TRBSPFrameType request, TRBSPFrameType expectedResponse, string[] parameters)
		{
			lock (sync)
			{
				string s = String.Empty;

				try
				{
					// Check frame decoder state
					if (state != TRBSPState.rbspIdle)
						throw new InvalidOperationException("Invalid Protocol State");

					state = TRBSPState.rbspBusy;

					// Clean receive queue
					lock (recvQueue.SyncRoot)
					{
						recvQueue.Clear();
						decoder.QueueHandle.Reset();
					}

					// Send request to server
					lock (sendQueue.SyncRoot)
					{
						sendQueue.Enqueue(
							new RBSPFrame(request, parameters));

						encoder.QueueHandle.Set();
					}

					// Wait response available in queue until received or timeout
					bool responseReceived = false;
					bool rejected = false;

					RBSPFrame dataFrame = null;

					while (responseReceived = decoder.QueueHandle.WaitOne(timeout, false))
					{
						lock (recvQueue.SyncRoot)
						{
							// Check response type
							dataFrame = recvQueue.Dequeue() as RBSPFrame;

							if (recvQueue.Count == 0)
								decoder.QueueHandle.Reset();
						}

						// Response to request 
						if (dataFrame.GetFrameType() == expectedResponse)
						{
							// Get value
							s = dataFrame[1];
							break;
						}
						else
							// Service rejected
							if (dataFrame.GetFrameType() == TRBSPFrameType.Negative)
						{
							rejected = true;
							break;
						}
					}


					// Check if service has been rejected
					if (rejected)
					{
						string e=string.Empty;

						// Anomalous rejects may not come with information
						try
						{
							if (dataFrame != null)
								e = dataFrame.GetDataFields()[1];
						}
						catch
						{
						}

						// Raise exception to caller
						throw new RequestFailedException(e, null);
					}


					// No response received
					if (!responseReceived)
						throw new TimeoutException("Timeout waiting response for command <" + request + ">");

				}
				catch (Exception e)
				{
					throw e;
				}
				finally
				{
					if (state == TRBSPState.rbspBusy)
						state = TRBSPState.rbspIdle;
				}

				return(s);
			}
		}


		/// <summary>
		/// Service request that doesn't require response
		/// </summary>
		/// <param name="request">Request type</param>
		/// <param name="parameters">Service request parameters</param>
		private void send(TRBSPFrameType request, string[] parameters)
		{
			lock (sync)
			{
				try
				{
					// Check frame decoder state
					if (state != TRBSPState.rbspIdle)
						throw new InvalidOperationException("Invalid Protocol State");

					// No response is awaited. The client is busy only while the frame is queued,
					// so the next request can start before the server has handled this one.
					state = TRBSPState.rbspBusy;

					// Send request to server
					lock (sendQueue.SyncRoot)
					{
						sendQueue.Enqueue(
							new RBSPFrame(request, parameters));

						encoder.QueueHandle.Set();
					}
				}
				catch (Exception e)
				{
					throw e;
				}
				finally
				{
					if (state == TRBSPState.rbspBusy)
						state = TRBSPState.rbspIdle;
				}
			}
		}

		/// <summary>
		/// Cancel current's procedure lists transfer
		/// </summary>
		public void AbortAsyncRequest()
		{
			// This is read only between frames by the list and table loops, which then return what
			// has been received so far. Because the flag is not synchronized, another thread's
			// change may be seen one frame late.
			abortAsyncRequestFlag = true;
		}

		#region Synchronous methods

		/// <summary>
		/// Worker that lists published monitoring variables for an asynchronous request
		/// </summary>
		private void ListWorker(object stateInfo)
		{
			ListAsyncResult internalInstance = stateInfo as ListAsyncResult;

			try
			{
				// ListVars takes the same sync lock as every other request. The worker waits for
				// any request already running on another thread, not for the server.
				internalInstance.List = ListVars();
			}
			catch (Exception e)
			{
				internalInstance.Exception = e;
			}
			finally
			{
				// The wait handle is set before the callback runs. A callback can therefore call
				// EndListVars without blocking on its own completion.
				if (internalInstance.AsyncWaitHandle != null)
				{
					((ManualResetEvent)internalInstance.AsyncWaitHandle).Set();
				}

				if (internalInstance.Callback != null)
				{
					internalInstance.Callback(internalInstance);
				}
			}
		}



		/// <summary>
		/// Dice hello to peer
		/// </summary>
		/// <returns>True if peer response is pong</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool Ping()
		{
			return(checkService(TRBSPFrameType.Ping, TRBSPFrameType.Pong));
		}

		/// <summary>
		/// Sets simulator event mode
		/// </summary>
		/// <param name="Event">>Event code</param>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool Event(TRBSPEvent Event)
		{
			// The server receives the enum member name in upper case.
			string[] parameters = {Event.ToString().ToUpper()};

			return(checkService(TRBSPFrameType.Event, TRBSPFrameType.Event, parameters));
		}

		/// <summary>
		/// List Bravo versions
		/// </summary>
		/// <returns>List of string[] fields, the first one contains the version module name</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public List<String[]> SystemVersion()
		{
			return(ListAnything(TRBSPFrameType.SystemVersion, TRBSPFrameType.VersionSystem));
		}

		/// <summary>
		/// RBSP protocol version
		/// </summary>
		/// <returns>String with the protocol version</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public string RBSPVersion()
		{
			return(StringService(TRBSPFrameType.RBSPVersion, TRBSPFrameType.VersionRBSP, null));			
		}

		/// <summary>
		/// Save simulator settings to file
		/// </summary>
		/// <returns>True when file has been written</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SaveConfig()
		{
			return(checkService(TRBSPFrameType.SaveConfig, TRBSPFrameType.ConfigSave));
		}

		/// <summary>
		/// Enables sending list of refreshed variables at regular intervals
		/// </summary>
		/// <param name="data">Associations between remote variable channel codes and local variable names</param>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public void RV(Dictionary<byte,String> data)
		{
			// String array to hold frame parameters
			string[] fields = new string[data.Count];

			int i = 0;
			foreach (KeyValuePair<byte,String> pair in data)
			{
				// Each entry becomes one "channel,name" field. For example, {3, "BSP"} becomes
				// "3,BSP".
				fields[i] = Convert.ToString(pair.Key) + "," + pair.Value; 
				i++;
			}

			// Sent with no response expected, so a server reject is never reported to the caller.
			send(TRBSPFrameType.RV, fields);
		}
		/// <summary>
		/// Enables sending list of refreshed variables at regular intervals
		/// </summary>
		/// <param name="frequency">Transmission frequency</param>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool EnableRefreshedVars(double frequency)
		{
			string[] parameters = {Convert.ToString(frequency)};

			return(checkService(TRBSPFrameType.EnableRefreshedVars, TRBSPFrameType.RefreshedVarsEnable, parameters));
		}

		/// <summary>
		/// Disables sending list of refreshed variables to client
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool DisableRefreshedVars()
		{
			return(checkService(TRBSPFrameType.DisableRefreshedVars, TRBSPFrameType.RefreshedVarsDisable));
		}

		/// <summary>
		/// Clears list of refreshed variables
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool ClearRefreshedVars()
		{
			return(checkService(TRBSPFrameType.ClearRefreshedVars, TRBSPFrameType.RefreshedVarsClear));
		}

		/// <summary>
		/// Clear all remote variables definition
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool ClearRemoteVars()
		{
			return(checkService(TRBSPFrameType.ClearRemoteVars, TRBSPFrameType.RemoteVarsClear));
		}

		/// <summary>
		/// Include Bravo monitoring variable to the list of refreshed variables
		/// </summary>
		/// <param name="channel">Transmission channel number</param>
		/// <param name="bravoName">Bravo monitoring variable name</param>
		/// <param name="remoteName">Name with which refresh variable channel will be known by the client</param>
		/// <param name="decimals">Number of decimals in variable string representation</param>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetRefreshedVar(byte channel, string bravoName, string remoteName, byte decimals)
		{
			string[] parameters = {Convert.ToString(channel), bravoName, remoteName, Convert.ToString(decimals)};

			return(checkService(TRBSPFrameType.SetRefreshedVar, TRBSPFrameType.RefreshedVarsSet, parameters));
		}

		/// <summary>
		/// Associate remote variable name with Bravo monitoring variable
		/// </summary>
		/// <param name="channel">Transmission channel number</param>
		/// <param name="bravoName">Bravo monitoring variable name</param>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetRemoteVar(byte channel, string bravoName)
		{
			string[] parameters = {Convert.ToString(channel), bravoName};

			return(checkService(TRBSPFrameType.SetRemoteVar, TRBSPFrameType.RemoteVarSet, parameters));
		}

		/// <summary>
		/// List published monitoring variables 
		/// </summary>
		/// <returns>List of monitoring variables definition strings</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public List<String[]> ListVars()
		{
			return(ListAnything(TRBSPFrameType.ListVars, TRBSPFrameType.VarsList));
		}

		/// <summary>
		///	Sets the value of a monitored variable
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetVarValue(byte channel, double value)
		{
			// value.ToString() follows the current culture's decimal separator. The same applies
			// to the other numeric parameters formatted here.
			string[] parameters = {Convert.ToString(channel), value.ToString()};

			return(checkService(TRBSPFrameType.SetVarValue, TRBSPFrameType.VarValueSet, parameters));
		}



		/// <summary>
		/// List refreshed variables
		/// </summary>
		/// <returns>List of refreshed variables definition strings</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public List<String[]> ListRefreshedVars()
		{
			return(ListAnything(TRBSPFrameType.ListRefreshedVars, TRBSPFrameType.RefreshedVarsList));
		}

		/// <summary>
		/// List all remote variables
		/// </summary>
		/// <returns>List of remote variables definition strings</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public List<String[]> ListRemoteVars()
		{
			return(ListAnything(TRBSPFrameType.ListRemoteVars, TRBSPFrameType.RemoteVarsList));
		}

		/// <summary>
		/// List race course waypoints
		/// </summary>
		/// <returns>List of waypoints</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public List<BSWaypoint> ListWaypoints()
		{
			// Each item holds the name in field 1, the state in field 2 (parsed
			// case-insensitively), and the latitude and longitude in fields 3 and 4.
			List<BSWaypoint> l = new List<BSWaypoint>(0);

			foreach (string[] s in ListAnything(TRBSPFrameType.ListWaypoints, TRBSPFrameType.WaypointsList))
			{
				string name = s[1];
				TRBSPWayPointState state = (TRBSPWayPointState)Enum.Parse(typeof(TRBSPWayPointState), s[2], ignoreCase: true);
				double lat = Convert.ToDouble(s[3]);
				double lon = Convert.ToDouble(s[4]);

				l.Add(new BSWaypoint(name, state, lat, lon));
			}

			return(l);
		}

		/// <summary>
		/// Ping to a waypoint
		/// </summary>
		public bool PingWaypoint(string name)
		{
			string[] parameters = {name};

			return(checkService(TRBSPFrameType.PingWaypoint, TRBSPFrameType.WaypointPing, parameters));
		}

		/// <summary>
		/// Generate a projected waypoint in the current race course
		/// </summary>
		public bool ProjectWaypoint(string name, double range, double bearing, string from)
		{
			string[] parameters = {name, range.ToString(), bearing.ToString(), from};

			return(checkService(TRBSPFrameType.ProjectWaypoint, TRBSPFrameType.WaypointProject, parameters));
		}

		/// <summary>
		/// Sends new position for a waypoint
		/// </summary>
		public bool SetWaypoint(string name, double lat, double lon)
		{
			string[] parameters = {name, lat.ToString(), lon.ToString()};

			return(checkService(TRBSPFrameType.SetWaypoint, TRBSPFrameType.WaypointSet, parameters));
		}

		/// <summary>
		/// Creates new waypoint
		/// </summary>
		public bool CreateWaypoint(string name, string lat, string lon)
		{
			string[] parameters = {name, lat, lon};

			return(checkService(TRBSPFrameType.CreateWaypoint, TRBSPFrameType.WaypointCreated, parameters));
		}

		/// <summary>
		/// Deletes waypoint
		/// </summary>
		public bool DeleteWaypoint(string name)
		{
			string[] parameters = {name};

			return(checkService(TRBSPFrameType.DeleteWaypoint, TRBSPFrameType.WaypointDeleted, parameters));
		}

		/// <summary>
		/// Deletes all waypoints
		/// </summary>
		public bool DeleteAllWaypoints()
		{
			return(checkService(TRBSPFrameType.DeleteAllWaypoints, TRBSPFrameType.AllWaypointsDeleted));
		}

		/// <summary>
		/// Sets curret waypoint
		/// </summary>
		public bool SetCurrentWaypoint(string name)
		{
			string[] parameters = {name};

			return(checkService(TRBSPFrameType.SetCurrentWaypoint, TRBSPFrameType.CurrentWaypointSet, parameters));
		}

		/// <summary>
		/// Returns name of the current waypoint
		/// </summary>
		public string GetCurrentWaypoint()
		{
			return(StringService(TRBSPFrameType.GetCurrentWaypoint, TRBSPFrameType.CurrentWaypointGet, null));			
		}

		/// <summary>
		/// List all available table names 
		/// </summary>
		/// <returns>List of string[] fields, with name in the first position</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public List<String[]> ListTables()
		{
			return(ListAnything(TRBSPFrameType.ListTables, TRBSPFrameType.TablesList));
		}

		/// <summary>
		/// Get table two dimensional data
		/// </summary>
		/// <returns>Table with a first column for the row headers followed by the column values</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public BSTable GetTablePoints(string TableName)
		{
			string[] parameters = {TableName};

			return(GetTablePoints(TRBSPFrameType.GetTablePoints, TRBSPFrameType.TablePoints, parameters));
		}

		/// <summary>
		/// Set a standard two dimensional table column header
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetStdTableColumnHeader(string TableName, int Column, double Value)
		{
			// The column header is written with row index 1 and a 0-based column. For example,
			// Column = 2 is sent as "1","1".
			string Row = "1";
			string Col = Convert.ToString((Column - 1));
			string P = Convert.ToString(Value);

			string[] parameters = {TableName, Row, Col, P};

			return(checkService(TRBSPFrameType.SetTablePoint, TRBSPFrameType.TablePointSet, parameters));					
		}
		/// <summary>
		/// Set a standard two dimensional table row header
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetStdTableRowHeader(string TableName, int Row, double Value)
		{
			// The fixed "0" is sent in the first index position and the row in the second. For
			// example, Row = 5 is sent as "0","5".
			string Col = "0";
			string R = Convert.ToString(Row);
			string P = Convert.ToString(Value);

			string[] parameters = {TableName, Col, R, P};

			return(checkService(TRBSPFrameType.SetTablePoint, TRBSPFrameType.TablePointSet, parameters));				
		}
		/// <summary>
		/// Set standard two dimensional table cell
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetStdTableCell(string TableName, int Row, int Col, double Value)
		{
			// Data rows start at server row 2, after the two header rows, and columns are 0-based.
			// For example, Row 0 and Col 1 are sent as "2","0".
			string Rw = Convert.ToString(Row + 2);
			string Cl = Convert.ToString((Col - 1));
			string P = Convert.ToString(Value);

			string[] parameters = {TableName, Rw, Cl, P};

			return(checkService(TRBSPFrameType.SetTablePoint, TRBSPFrameType.TablePointSet, parameters));
		}
		/// <summary>
		/// Set advanced two dimensional table cell
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetAdvTableCell(string TableName, int Row, int Col, double Value)
		{
			string Rw = string.Empty;
			string Cl = string.Empty;

			// Column 0 holds the row headers, which cannot be set through this call.
			if (Col == 0)
				throw new NotSupportedException("Can't change advanced column row headers");

			// For example, Row 0 and Col 1 are sent as "1","0".
			Rw = Convert.ToString(Row + 1);
			Cl = Convert.ToString((Col - 1));
			string P = Convert.ToString(Value);

			string[] parameters = {TableName, Rw, Cl, P};

			return(checkService(TRBSPFrameType.SetTablePoint, TRBSPFrameType.TablePointSet, parameters));
		}


		/// <summary>
		/// List all available polar tables 
		/// </summary>
		/// <returns>List of string[] fields, with name in the first position</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public List<String[]> ListPolars()
		{
			return(ListAnything(TRBSPFrameType.ListPolars, TRBSPFrameType.PolarsList));
		}

		/// <summary>
		/// Get polar table data
		/// </summary>
		/// <returns>Polar table with a first column for the row headers followed by the column values</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public BSPolar GetPolarPoints(string PolarName)
		{
			string[] parameters = {PolarName};

			return(GetPolarPoints(TRBSPFrameType.GetPolarPoints, TRBSPFrameType.PolarPoints, parameters));
		}

		/// <summary>
		/// Set a standard polar table column header
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetStdPolarColumnHeader(string PolarName, int Col, double Value)
		{
			// Row 0 is the header row for polars, and columns are 0-based on the server.
			string Row = "0";
			string C = Convert.ToString((Col - 1));
			string P = Convert.ToString(Value);

			string[] parameters = {PolarName, Row, C, P};

			return(checkService(TRBSPFrameType.SetPolarPoint, TRBSPFrameType.PolarPointSet, parameters));					
		}
		/// <summary>
		/// Set standard polar table cell
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetPolarPointStd(string PolarName, int Row, int Col, double Value)
		{
			// For example, Row 0 and Col 1 are sent as "1","0".
			string R = Convert.ToString((Row + 1));
			string C = Convert.ToString((Col - 1));
			string P = Convert.ToString(Value);

			string[] parameters = {PolarName, R, C, P};

			return(checkService(TRBSPFrameType.SetPolarPoint, TRBSPFrameType.PolarPointSet, parameters));		
		}
		/// <summary>
		/// Set advanced polar table cell
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetPolarPointAdv(string PolarName, int Row, int Col, double Value)
		{
			string R = Convert.ToString((Row + 1));
			string C = Convert.ToString((Col - 1));
			string P = Convert.ToString(Value);

			string[] parameters = {PolarName, R, C, P};

			return(checkService(TRBSPFrameType.SetPolarPoint, TRBSPFrameType.PolarPointSet, parameters));		
		}

		/// <summary>
		/// Set polars size
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetPolarSize(int ColunmNumber, int UpWindTargetColumn, int DownWindTargetColumn, double[] TWSValues)
		{
			// There are three size fields followed by one field per TWS value. For 4 TWS values, 7
			// parameters are sent.
			string[] parameters = new string[TWSValues.Length + 3];

			parameters[0] = Convert.ToString(ColunmNumber);
			parameters[1] = Convert.ToString(UpWindTargetColumn);
			parameters[2] = Convert.ToString(DownWindTargetColumn);

			for (int i=0; i < TWSValues.Length; i++)
				parameters[i + 3] = Convert.ToString(TWSValues[i]);

			return(checkService(TRBSPFrameType.SetPolarSize, TRBSPFrameType.PolarSizeSet, parameters));

		}

		/// <summary>
		/// List all available curves 
		/// </summary>
		/// <returns>List of string[] fields, with name in the first position</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public List<String[]> ListCurves()
		{
			return(ListAnything(TRBSPFrameType.ListCurves, TRBSPFrameType.CurvesList));
		}

		/// <summary>
		/// Get curve points data
		/// </summary>
		/// <returns>Curve with X and Y columns</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public BSCurve GetCurvePoints(string CurveName)
		{
			string[] parameters = {CurveName};

			// Uses the second-generation curve request, whose response layout GetCurvePoints
			// parses.
			return(GetCurvePoints(TRBSPFrameType.GetCurvePoints2, TRBSPFrameType.CurvePoints2, parameters));
		}

		/// <summary>
		/// Set curve point coordinates
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetCurvePoint(string CurveName, int Row, double X, double Y)
		{
			string R = Convert.ToString(Row);
			string x = Convert.ToString(X);
			string y = Convert.ToString(Y);

			string[] parameters = {CurveName, R, x, y};

			return(checkService(TRBSPFrameType.SetCurvePoint, TRBSPFrameType.CurvePointSet, parameters));		
		}

		/// <summary>
		/// List race log files
		/// </summary>
		/// <returns>String [name, date, status, elapsed, var]</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public List<String[]> ListLogs()
		{
			return(ListAnything(TRBSPFrameType.ListLogs, TRBSPFrameType.LogsList));
		}

		/// <summary>
		/// List variables included in a race log file
		/// </summary>
		/// <returns>List of variable names</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public List<string> ListLogVars(string name)
		{
			string[] parameters = {name};

			List<String[]> vars = ListAnything(TRBSPFrameType.ListLogVars, TRBSPFrameType.LogVarsList, parameters);
			// Only field 1 of each item is kept.
			List<string> names = new List<string>(vars.Count);

			foreach (String[] item in vars)
				names.Add(item[1]);

			return(names);
		}

		/// <summary>
		/// Start race log file
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool LogStart(string name)
		{
			string[] parameters = {name};

			return(checkService(TRBSPFrameType.StartLog, TRBSPFrameType.LogStarted, parameters));
		}

		/// <summary>
		/// Pause race log file
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool LogPause(string name)
		{
			string[] parameters = {name};

			return(checkService(TRBSPFrameType.PauseLog, TRBSPFrameType.LogPaused, parameters));
		}

		/// <summary>
		/// Stop race log file
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool LogStop(string name)
		{
			string[] parameters = {name};

			return(checkService(TRBSPFrameType.StopLog, TRBSPFrameType.LogStopped, parameters));
		}

		/// <summary>
		/// Set race log data acquisition frequency
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool LogSetFrequency(string LogName, double LogFrequency)
		{
			string[] parameters = {LogName, LogFrequency.ToString()};

			return(checkService(TRBSPFrameType.SetLogFreq, TRBSPFrameType.LogFreqSet, parameters));
		}

		/// <summary>
		/// Inclue variable in race log
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool LogAddVar(string LogName, string VarName)
		{
			string[] parameters = {LogName, VarName};

			return(checkService(TRBSPFrameType.AddLogVar, TRBSPFrameType.LogVarAdded, parameters));
		}

		/// <summary>
		/// Delete variable from race log
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool LogDeleteVar(string LogName, string VarName)
		{
			string[] parameters = {LogName, VarName};

			return(checkService(TRBSPFrameType.DeleteLogVar, TRBSPFrameType.LogVarDeleted, parameters));
		}

		/// <summary>
		/// Clear variables from race log
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool LogClearVars(string LogName)
		{
			string[] parameters = {LogName};

			return(checkService(TRBSPFrameType.ClearLogVars, TRBSPFrameType.LogVarsClear, parameters));
		}

		/// <summary>
		/// Set timer duration
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetTimer(int minutes, int seconds)
		{
			string[] parameters = {Convert.ToString(minutes), Convert.ToString(seconds)};

			return(checkService(TRBSPFrameType.SetTimer, TRBSPFrameType.TimerSet, parameters));
		}

		/// <summary>
		/// Start timer
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool StartTimer(bool circling)
		{
			string circlingParam = circling ? "1" : "0";

			string[] parameters = {circlingParam};

			return(checkService(TRBSPFrameType.StartTimer, TRBSPFrameType.TimerStart, parameters));
		}

		/// <summary>
		/// Stop timer
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool StopTimer()
		{
			return(checkService(TRBSPFrameType.StopTimer, TRBSPFrameType.TimerStop));
		}

		/// <summary>
		/// Reset timer
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool ResetTimer()
		{
			return(checkService(TRBSPFrameType.ResetTimer, TRBSPFrameType.TimerReset));
		}

		/// <summary>
		/// List damped variables
		/// </summary>
		/// <returns>List of Damping </returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public List<Damping> ListDampings()
		{
			List<String[]> dampings = ListAnything(TRBSPFrameType.ListDampings, TRBSPFrameType.DampingsList);
			List<Damping> dl = new List<Damping>(dampings.Count);

			foreach (String[] item in dampings)
			{
				// Field 2 selects the damping kind. Items whose kind is neither NODYN nor DYN are
				// skipped without error.
				if (item[2] == "NODYN")
				{
					dl.Add(new RegularDamping(item[1], Convert.ToDouble(item[3])));
				}
				else
					if (item[2] == "DYN")
				{
					dl.Add(new DynamicDamping(item[1], 
						Convert.ToDouble(item[3]), Convert.ToDouble(item[4]),
						Convert.ToDouble(item[5]), Convert.ToDouble(item[6])));
				}
			}

			return(dl);
		}

		/// <summary>
		/// Set variable damping
		/// </summary>
		/// <param name="damping">Damping Name</param>
		/// <param name="seconds">Duration</param>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetDamping(string damping, double seconds)
		{
			string[] parameters = {damping, Convert.ToString(seconds)};

			return(checkService(TRBSPFrameType.SetDamping, TRBSPFrameType.DampingSet, parameters));
		}

		/// <summary>
		/// Set dynamic variable damping
		/// </summary>
		/// <param name="damping">Damping Name</param>
		/// <param name="signal1">Low wind speed boundary</param>
		/// <param name="seconds1">Duration for low wind speed</param>
		/// <param name="signal2">High wind speed boundary</param>
		/// <param name="seconds2">Duration for high wind speed</param>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetDamping(string damping,
			double signal1, double seconds1, 
			double signal2, double seconds2)
		{
			string[] parameters = {damping, 
									  Convert.ToString(signal1), Convert.ToString(seconds1),
									  Convert.ToString(signal2), Convert.ToString(seconds2)};

			return(checkService(TRBSPFrameType.SetDamping, TRBSPFrameType.DampingSet, parameters));
		}



		/// <summary>
		/// List race settings
		/// </summary>
		/// <returns>List of Setting</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public List<Setting> ListSettings()
		{
			List<String[]> settings = ListAnything(TRBSPFrameType.ListSettings, TRBSPFrameType.SettingsList);
			List<Setting> l = new List<Setting>(settings.Count);

			foreach (String[] item in settings)
			{
				string name = item[1];
				double val = Convert.ToDouble(item[2]);
				// Field 3 is skipped. The unit type is taken from field 4.
				string utype = item[4];

				l.Add(new Setting(name, val, utype));
			}

			return(l);
		}

		/// <summary>
		/// Set race setting value
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetSetting(string SettingName, double Value)
		{
			string[] parameters = {SettingName, Convert.ToString(Value)};

			return(checkService(TRBSPFrameType.SetSetting, TRBSPFrameType.SettingSet, parameters));
		}

		/// <summary>
		/// List available information holders
		/// </summary>
		/// <returns>List of string[] with holder, active content name and type</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public List<String[]> ListHolders(string VariableName)
		{
			string[] parameters = {VariableName};

			return(ListAnything(TRBSPFrameType.ListHolders, TRBSPFrameType.HoldersList, parameters));
		}

		/// <summary>
		/// Set holder content of a given variable with a new content of the same type
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool SetHolder(string VariableName, string HolderName, string NewContentName)
		{
			string[] parameters = {VariableName, HolderName, NewContentName};

			return(checkService(TRBSPFrameType.SetHolder, TRBSPFrameType.HolderSet, parameters));
		}


		/// <summary>
		/// Execute a shell command on the server and return its output
		/// </summary>
		/// <param name="cmd">Command line</param>
		/// <returns>List of string[] 1 field each (the text line)</returns>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public List<String[]> ShellCmd(string cmd)
		{
			// The command is sent as a single quoted field, so spaces inside it do not split it
			// into several parameters.
			string[] parameters = new string[] {"\"" + cmd + "\""};

			return(ListAnything(TRBSPFrameType.ShellCmd, TRBSPFrameType.CmdShell, parameters));
		}

		/// <summary>
		/// Enables dumping of RBSP outbound traffic
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool EnableTxDebug()
		{
			return(checkService(TRBSPFrameType.EnableTxDebug, TRBSPFrameType.TxDebugEnabled));
		}

		/// <summary>
		/// Disables dumping of RBSP outbound traffic
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool DisableTxDebug()
		{
			return(checkService(TRBSPFrameType.DisableTxDebug, TRBSPFrameType.TxDebugDisabled));
		}

		/// <summary>
		/// Enables dumping of RBSP inbound traffic
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool EnableRxDebug()
		{
			return(checkService(TRBSPFrameType.EnableRxDebug, TRBSPFrameType.RxDebugEnabled));
		}

		/// <summary>
		/// Disables dumping of RBSP inbound traffic
		/// </summary>
		/// <exception cref="RBSP.RequestFailedException">Service rejected by peer</exception>
		public bool DisableRxDebug()
		{
			return(checkService(TRBSPFrameType.DisableRxDebug, TRBSPFrameType.RxDebugDisabled));
		}


		/// <summary>
		///	Check connectivity status for the peer
		/// </summary>
		/// <returns>Ok if the peer answered, Ko if it didn't, Busy if the client was in use</returns>
		public KeepAliveStatus KeepAlive()
		{
			// Check connectivity to bravo data server
			KeepAliveStatus status = KeepAliveStatus.Busy;

			// Check connectivity to data server using pings
			if (Monitor.TryEnter(sync))
			{
				try
				{
					// A false return means the client state was not idle, so the ping was never
					// sent.
					if (Ping())
						status = KeepAliveStatus.Ok;
					else
						status = KeepAliveStatus.Ko;
				}
				catch (TimeoutException)
				{
					// Only a timeout counts as Ko. A RequestFailedException from a rejected ping
					// is not caught and reaches the caller.
					status = KeepAliveStatus.Ko;
				}
				finally
				{
					Monitor.Exit(sync);
				}
			}

			return(status);
		}

		#endregion

		#region Asynchronous methods
		/// <summary>
		/// Starts an async request to get the list of published monitoring variables
		/// </summary>
		/// <param name="callback">Method to call when the request completes.</param>
		public IAsyncResult BeginListVars(AsyncCallback callback)
		{
			ListAsyncResult ar = new ListAsyncResult(this, callback);

			// The request runs on a pool thread. The caller's thread returns at once with an
			// IAsyncResult that is not yet completed.
			ThreadPool.QueueUserWorkItem(ListWorker, ar);

			return ar;
		}

		/// <summary>
		/// Complete list variables asynchronous request
		/// </summary>
		/// <param name="asyncResult">Pending operation</param>
		public void EndListVars(IAsyncResult asyncResult)
		{
			// Blocks until ListWorker has set the event. The handle is then closed, so EndListVars
			// must be called only once for each IAsyncResult.
			asyncResult.AsyncWaitHandle.WaitOne();
			asyncResult.AsyncWaitHandle.Close();

			ListAsyncResult ar = asyncResult as ListAsyncResult;

			if (ar.Exception != null)
			{
				// A failure in the worker reaches the caller here, on the thread that calls
				// EndListVars, and not on the pool thread. The list itself is read through
				// AsyncState, not returned by this method.
				throw ar.Exception;
			}
		}
		#endregion
	}
}
