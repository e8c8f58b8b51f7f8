/*
 * Sends queued RBSPFrame objects to an RBSPClient on a background thread. The thread waits on
 * QueueHandle, dequeues one frame under the queue's SyncRoot, appends a line feed, ASCII-encodes
 * it and passes the bytes to client.WriteFrame. The queue is shared with whoever fills it, and
 * nothing is sent until that code enqueues a frame and then sets QueueHandle. Any exception during
 * dequeue or write ends the loop, and the thread then exits. Dispose, which the finalizer also
 * calls, signals the thread to stop and waits briefly for it.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Reflection.Emit;
using System.Text;
using System.Threading;

namespace RBSP
{
    /// <summary>
    /// Encodes RBSPFrame objects to Data
    /// </summary>
    internal sealed class RBSPEncoder : IDisposable
    {
        #region Member Variables

        RBSPClient client;
        Thread encoderThread;
        bool stopFlag;
        bool disposed;
        bool threadRunning;
        Queue queue;
        ManualResetEvent queueHandle;

        #endregion Member Variables

        public ManualResetEvent QueueHandle
        {
            get
            {
                return queueHandle;
            }
        }
        #region Constructors

        public RBSPEncoder(RBSPClient c, Queue q)
        {
            client = c;
            stopFlag = false;
            threadRunning = false;
            queue = q;
            queueHandle = new ManualResetEvent(false);
            encoderThread = new Thread(new ThreadStart(EncoderWorker));
            encoderThread.IsBackground = true;
            encoderThread.Name = "RBSP Encoder thread";
            encoderThread.Priority = ThreadPriority.AboveNormal;
            encoderThread.Start();
        }

        ~RBSPEncoder()
        {
            this.Dispose();
        }

        #endregion Constructors

        #region Public Methods

        public void Dispose()
        {
            if (!disposed)
            {
                Stop();
                disposed = true;
                GC.SuppressFinalize(this);
            }
        }

        #endregion Public Methods

        #region Private Methods

        private void EncoderWorker()
        {
            threadRunning = true;
            while (!stopFlag)
            {
                queueHandle.WaitOne();
                // Stop sets the event only to wake this thread, so the flag is checked again here;
                // otherwise the worker would try to dequeue from a queue that may be empty.
                if (stopFlag)
                {
                    break;
                }
                try
                {
                    RBSPFrame f;
                    lock (queue.SyncRoot)
                    {
                        f = queue.Dequeue() as RBSPFrame;
                        // The event is reset only when the queue is empty, inside the same lock as
                        // Dequeue. It therefore stays signaled while frames remain, and the loop
                        // drains every queued frame without further Set calls.
                        if (queue.Count == 0)
                        {
                            queueHandle.Reset();
                        }
                    }
                    byte[] data = Encoding.ASCII.GetBytes(f.GetRawData() + "\n");
                    client.WriteFrame(ref data, data.Length);
                }
                catch (IOException)
                {
                    stopFlag = true;
                }
                catch (ThreadAbortException)
                {
                    stopFlag = true;
                }
                catch (InvalidOperationException)
                {
                    stopFlag = true;
                }
                catch (Exception)
                {
                    stopFlag = true;
                }
            }
            threadRunning = false;
        }

        private void Stop()
        {
            if (threadRunning)
            {
                stopFlag = true;
                queueHandle.Set();
                // This waits at most 100 ms, so a write that blocks longer leaves the background
                // thread running after Stop returns.
                encoderThread.Join(100);
            }
        }

        #endregion Private Methods
    }
}
