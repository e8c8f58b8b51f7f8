// Stand-in for the Xabe.FFmpeg library, which is not to be used for its licence. It holds only the
// names 012_SplitVideo calls (FFmpeg.GetMediaInfo, FFmpeg.Conversions.FromSnippet.Split,
// IConversion.OnProgress and Start, Events.ConversionProgressEventArgs.Percent) and hands the work
// on to FFMpegCore, which runs the ffmpeg and ffprobe programs found on the PATH.
using System;
using System.ComponentModel;
using System.IO;
using System.Threading.Tasks;
using FFMpegCore;
using Instances.Exceptions;
using Xabe.FFmpeg.Events;

namespace Xabe.FFmpeg
{
    /// <summary>
    /// What is known of a media file once probed.
    /// </summary>
    public interface IMediaInfo
    {
        TimeSpan Duration { get; }
    }

    /// <summary>
    /// A conversion that is set up and not yet run.
    /// </summary>
    public interface IConversion
    {
        /// <summary>
        /// Raised while the conversion runs, with the percentage done.
        /// </summary>
        event EventHandler<ConversionProgressEventArgs> OnProgress;

        Task Start();
    }

    public static class FFmpeg
    {
        /// <summary>
        /// The text a caller finds in the message when ffmpeg or ffprobe is not installed.
        /// </summary>
        private const string NotFound = "Cannot find FFmpeg in PATH.";

        public static async Task<IMediaInfo> GetMediaInfo(string path)
        {
            try
            {
                return new MediaInfo(await FFProbe.AnalyseAsync(path));
            }
            catch (Exception ex) when (ex is InstanceFileNotFoundException || ex is Win32Exception)
            {
                throw new FileNotFoundException(NotFound, ex);
            }
        }

        public static class Conversions
        {
            public static class FromSnippet
            {
                /// <summary>
                /// A conversion that writes the piece of the input from start on, lasting duration,
                /// to output, re-encoded with the output container's default codecs.
                /// </summary>
                public static Task<IConversion> Split(string input, string output, TimeSpan start, TimeSpan duration)
                {
                    return Task.FromResult<IConversion>(new Conversion(input, output, start, duration));
                }
            }
        }

        private sealed class MediaInfo : IMediaInfo
        {
            private readonly IMediaAnalysis analysis;

            public MediaInfo(IMediaAnalysis analysis)
            {
                this.analysis = analysis;
            }

            public TimeSpan Duration { get { return analysis.Duration; } }
        }

        private sealed class Conversion : IConversion
        {
            private readonly string input;
            private readonly string output;
            private readonly TimeSpan start;
            private readonly TimeSpan duration;

            public Conversion(string input, string output, TimeSpan start, TimeSpan duration)
            {
                this.input = input;
                this.output = output;
                this.start = start;
                this.duration = duration;
            }

            public event EventHandler<ConversionProgressEventArgs> OnProgress;

            public async Task Start()
            {
                try
                {
                    await FFMpegArguments
                        .FromFileInput(input, true, o => o.Seek(start))
                        .OutputToFile(output, true, o => o.WithDuration(duration))
                        .NotifyOnProgress(percent =>
                        {
                            EventHandler<ConversionProgressEventArgs> handler = OnProgress;
                            if (handler != null)
                                handler(this, new ConversionProgressEventArgs((int)percent));
                        }, duration)
                        .ProcessAsynchronously();
                }
                catch (Exception ex) when (ex is InstanceFileNotFoundException || ex is Win32Exception)
                {
                    throw new FileNotFoundException(NotFound, ex);
                }
            }
        }
    }
}

namespace Xabe.FFmpeg.Events
{
    public class ConversionProgressEventArgs : EventArgs
    {
        public ConversionProgressEventArgs(int percent)
        {
            Percent = percent;
        }

        /// <summary>
        /// How much of the conversion is done, 0 to 100.
        /// </summary>
        public int Percent { get; private set; }
    }
}
