/*
 * Cuts one time segment out of a video file with the Xabe.FFmpeg wrapper and shows progress in the
 * console. Main validates four required arguments (input path, output path, start offset,
 * duration) and two optional ones (a timestamp and an "opendir" flag). It then reads the input's
 * duration, trims the segment to fit, and runs a split conversion whose progress events redraw a
 * text progress bar. Afterwards it can stamp the output's last-write time and open its folder.
 * Every failure is thrown into one catch block, which shows a special message when ffmpeg is
 * missing.
 */
using System;
using System.IO;
using System.Threading.Tasks;
using Xabe.FFmpeg;

namespace SplitVideo
{
    class Program
    {
        // Split a video:
        // SplitVideo "input.mp4" "output.mp4" 35 20
        // This splits input.mp4 starting at 35 seconds (index 0), 20 seconds of duration
        //
        // Requires Xabe.FFmpeg package
        static async Task Main(string[] args)
        {
            // These starting values are always overwritten or rejected by the parsing below.
            string inputFilePath = "";
            string outputFilePath = "";
            double offsetSeconds = -1.0;
            double durationSeconds = -1.0;

            // MinValue means "no timestamp given". DateTime.TryParse also yields MinValue on
            // failure, so an unparsable fifth argument makes both later timestamp steps silently
            // skip.
            System.DateTime dtModified = DateTime.MinValue;

            bool openDirWhenDone = false;

            try
            {
                // Validation failures are thrown as plain exceptions, so the catch block prints
                // the message and waits for a key.
                if (args == null || args.Length < 4)
                {
                    throw new Exception("Missing/invalid input data.");
                }

                inputFilePath = args[0];
                if (!File.Exists(inputFilePath))
                {
                    throw new Exception("Invalid input video.");
                }

                outputFilePath = args[1];
                
                // An offset of 0 is allowed and means the start of the video. Parsing uses the
                // current culture, so the decimal separator depends on the locale.
                if (!double.TryParse(args[2], out offsetSeconds) || offsetSeconds < 0.0)
                {
                    throw new Exception("Invalid start seconds offset.");
                }

                // If parsing fails, durationSeconds is left at 0, which the next check rejects, so
                // no separate parse check is needed.
                double.TryParse(args[3], out durationSeconds);
                if (durationSeconds <= 0.0)
                {
                    throw new Exception("Invalid duration.");
                }

                if (args.Length >= 5)
                {
                    DateTime.TryParse(args[4], out dtModified);
                }

                if (args.Length >= 6)
                {
                    // Lower-casing makes the flag case-insensitive. Any other sixth argument
                    // leaves it false.
                    openDirWhenDone = (args[5].ToLower() == "opendir");
                }

                // The old output is deleted before the input is probed, so it is gone even if a
                // later step fails.
                if (File.Exists(outputFilePath))
                {
                    File.Delete(outputFilePath);
                }

                // The following will generate an error if ffmpeg is not installed.
                var mediaInfo = await FFmpeg.GetMediaInfo(inputFilePath);

                // An offset equal to the duration is rejected because the segment would be empty.
                if (offsetSeconds >= mediaInfo.Duration.TotalSeconds)
                {
                    throw new Exception("Seconds offset exceeds media duration.");
                }

                // Trims the segment to the end of the video. Example: a 60 s video with offset 35
                // and duration 40 gives 75 > 60, so the duration becomes 25.
                if (offsetSeconds + durationSeconds > mediaInfo.Duration.TotalSeconds)
                {
                    durationSeconds = mediaInfo.Duration.TotalSeconds - offsetSeconds;
                }

                Console.ForegroundColor = ConsoleColor.Cyan;
                Console.WriteLine("Input video:");
                Console.ForegroundColor = ConsoleColor.White;
                Console.WriteLine(inputFilePath);
                Console.ForegroundColor = ConsoleColor.Cyan;
                Console.WriteLine("Output video:");
                Console.ForegroundColor = ConsoleColor.White;
                Console.WriteLine(outputFilePath);
                Console.ForegroundColor = ConsoleColor.Cyan;
                Console.WriteLine("Offset seconds");
                Console.ForegroundColor = ConsoleColor.White;
                Console.WriteLine(offsetSeconds);
                Console.ForegroundColor = ConsoleColor.Cyan;
                Console.WriteLine("Output duration");
                Console.ForegroundColor = ConsoleColor.White;
                Console.WriteLine(durationSeconds);

                if (dtModified != DateTime.MinValue)
                {
                    Console.ForegroundColor = ConsoleColor.Cyan;
                    Console.WriteLine("Video start time");
                    Console.ForegroundColor = ConsoleColor.White;
                    Console.WriteLine(dtModified.ToString("yyyy-MM-dd HH:mm:ss"));
                }

                Console.WriteLine("\r\n");
               
                var conversion = await FFmpeg.Conversions.FromSnippet.Split(inputFilePath, outputFilePath, TimeSpan.FromSeconds(offsetSeconds), TimeSpan.FromSeconds(durationSeconds));
                // The handler is attached before Start so that progress reported during the run is
                // drawn.
                conversion.OnProgress += Conversion_OnProgress;
                await conversion.Start(); // run the task
                // Draws a full bar once the conversion finishes, whatever percentage the last
                // event reported.
                ProgressBar(100, 100);
                Console.WriteLine("\r\n\r\n");

                if (dtModified != DateTime.MinValue)
                {
                    // This runs after the conversion so that ffmpeg's writing of the file does not
                    // replace the timestamp.
                    File.SetLastWriteTime(outputFilePath, dtModified);
                }

                Console.ForegroundColor = ConsoleColor.Green;
                Console.WriteLine("Video extracted successfully!\r\n");
                Console.WriteLine("\r\n");

                if (openDirWhenDone)
                {
                    OpenExplorer(outputFilePath);
                }
                else
                {
                    Console.ForegroundColor = ConsoleColor.White;
                    Console.WriteLine("Press any key to exit.");
                    Console.ReadKey();
                }
            }
            catch (Exception ex)
            {
                // Redraws the bar as empty on the current line before the error text.
                ProgressBar(0, 100);
                Console.WriteLine("\r\n\r\n");
                Console.ForegroundColor = ConsoleColor.Red;
                Console.WriteLine("ERROR:");

                // A missing ffmpeg is recognised only by matching the lower-cased exception
                // message.
                if (ex.Message.ToLower().Contains("cannot find ffmpeg in path."))
                {
                    Console.WriteLine("Running this program requires ffmpeg. It does not seem to be installed on your PC. For installation instructions please see");
                    Console.WriteLine("https://www.wikihow.com/Install-FFmpeg-on-Windows");
                    Console.ForegroundColor = ConsoleColor.White;
                    Console.WriteLine("\r\n");

                    Console.WriteLine("Press 'o' to open this web page or any other key to exit.");
                    if (Console.ReadKey().Key == ConsoleKey.O)
                    {
                        OpenBrowser("https://www.wikihow.com/Install-FFmpeg-on-Windows");
                    }
                }
                else
                {
                    Console.WriteLine(ex.Message);

                    Console.WriteLine("\r\n");
                    Console.ForegroundColor = ConsoleColor.White;
                    Console.WriteLine("Press any key to exit.");
                    Console.ReadKey();
                }
            }

            return;
        }

        private static void Conversion_OnProgress(object sender, Xabe.FFmpeg.Events.ConversionProgressEventArgs args)
        {
            // Forwards the event's percentage on a scale of 100.
            ProgressBar(args.Percent, 100);
        }

        /// <summary>
        /// Draws brackets at columns 0 and 32 and fills columns 1 to 31 between them. onechunk is
        /// the number of cells per unit, so the green loop runs while j &lt; onechunk * progress.
        /// Example: progress 50 of 100 gives 0.3 × 50 = 15 green cells in columns 1–15, then 16
        /// gray cells in columns 16–31.
        /// </summary>
        private static void ProgressBar(int progress, int tot)
        {
            Console.CursorLeft = 0;
            Console.Write("[");
            Console.CursorLeft = 32;
            Console.Write("]");
            Console.CursorLeft = 1;
            float onechunk = 30.0f / tot;

            //draw completed chunks
            int i = 1;
            for (int j = 0; j < onechunk * progress; j++)
            {
                Console.BackgroundColor = ConsoleColor.Green;
                Console.CursorLeft = i++;
                Console.Write(" ");
            }

            //draw incomplete chunks
            for (int j = i; j <= 31; j++)
            {
                Console.BackgroundColor = ConsoleColor.Gray;
                Console.CursorLeft = i++;
                Console.Write(" ");
            }

            // The background is reset to black before the "x of y" label. The trailing spaces
            // overwrite leftover digits from a longer earlier label.
            Console.CursorLeft = 35;
            Console.BackgroundColor = ConsoleColor.Black;
            Console.Write(progress.ToString() + " of " + tot.ToString() + "    "); //blanks at the end remove any excess
        }

        /// <summary>
        /// Opens Explorer on the path itself if it is a folder, otherwise on the folder that
        /// contains it. Launch failures are swallowed, so a successful extraction is not reported
        /// as an error.
        /// </summary>
        private static void OpenExplorer(string FileOrFolderName)
        {
            System.Diagnostics.ProcessStartInfo si = new System.Diagnostics.ProcessStartInfo();
            try
            {
                si.FileName = "explorer.exe";

                // We are checking if the path is a folder first because the user can pass either a file name or a folder name
                if (System.IO.Directory.Exists(FileOrFolderName))
                {
                    // The path is wrapped in quotes so that paths containing spaces arrive as a
                    // single argument.
                    si.Arguments = "\"" + FileOrFolderName + "\"";
                }
                else
                {
                    si.Arguments = "\"" + System.IO.Path.GetDirectoryName(FileOrFolderName) + "\"";
                }

                si.Arguments.Replace("\"\"", "\"");

                si.UseShellExecute = true;
                System.Diagnostics.Process.Start(si);
            }
            catch (Exception)
            {
                // Do nothing
            }
        }

        /// <summary>
        /// Hands the URL to Process.Start. Any exception is ignored, so the program simply ends.
        /// </summary>
        private static void OpenBrowser(string url)
        {
            try
            {
                System.Diagnostics.Process.Start(url);
            }
            catch (Exception)
            {
                // Do nothing
            }
        }
    }
}
