/*
 * Runs SplitVideo.exe as a separate process under Mono on a 10-second video that the TestVideo
 * fixture makes with ffmpeg once per test class and deletes when the class is done. Each test
 * passes the input path, output path, start offset in seconds, duration and sometimes extra
 * arguments, then checks the printed text. For a successful cut it also measures the piece with
 * ffprobe and reads its last-write time. ffmpeg and ffprobe must be on PATH; one test replaces
 * PATH for the child to see the message shown when ffmpeg is not found.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using Xunit;

namespace SplitVideo.Tests
{
    /// <summary>
    /// A 10 s test video (ffmpeg's testsrc and sine sources) made once for the tests, in a
    /// folder of its own.
    /// </summary>
    public sealed class TestVideo : IDisposable
    {
        public TestVideo()
        {
            // A GUID in the name gives each run its own folder, so the recursive delete in Dispose
            // touches only this run's files.
            Folder = Path.Combine(Path.GetTempPath(), "SplitVideo.Tests." + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Folder);
            Input = Path.Combine(Folder, "in.mp4");
            Process p = Process.Start(new ProcessStartInfo("ffmpeg",
                "-v error -f lavfi -i testsrc=duration=10:size=160x120:rate=10 -f lavfi -i sine=duration=10 -shortest \"" + Input + "\"")
            { UseShellExecute = false });
            p.WaitForExit();
            // A failing or missing ffmpeg stops the fixture here instead of leaving the tests
            // without an input.
            Assert.Equal(0, p.ExitCode);
        }

        public string Folder { get; private set; }
        public string Input { get; private set; }

        public void Dispose()
        {
            Directory.Delete(Folder, true);
        }
    }

    public class SplitVideoTests : IClassFixture<TestVideo>
    {
        private readonly TestVideo video;

        public SplitVideoTests(TestVideo video)
        {
            this.video = video;
        }

        private static string ProgramPath()
        {
            string here = Path.GetDirectoryName(typeof(SplitVideoTests).Assembly.Location);
            // Climbs four levels from the test assembly's folder to the program's Debug build
            // output, so it relies on that folder layout and on a Debug build existing.
            return Path.GetFullPath(Path.Combine(here, "../../../../012_SplitVideo/src/bin/Debug/SplitVideo.exe"));
        }

        /// <summary>
        /// Runs SplitVideo.exe under Mono with an empty standard input, so its "press any key"
        /// returns at once, and gives back what it printed.
        /// </summary>
        private static string Run(string path, params string[] args)
        {
            ProcessStartInfo si = new ProcessStartInfo("mono", "\"" + ProgramPath() + "\"");
            foreach (string a in args)
                si.Arguments += " \"" + a + "\"";
            si.UseShellExecute = false;
            si.RedirectStandardInput = true;
            si.RedirectStandardOutput = true;
            // Fixed so the run does not take the caller's locale.
            si.EnvironmentVariables["LANG"] = "en_US.UTF-8";
            // With null the child inherits the current PATH unchanged.
            if (path != null)
                si.EnvironmentVariables["PATH"] = path;
            using (Process p = Process.Start(si))
            {
                p.StandardInput.Close();
                // Output is read to the end before waiting, so a full pipe cannot block the child;
                // the wait allows up to two minutes.
                string output = p.StandardOutput.ReadToEnd();
                Assert.True(p.WaitForExit(120000));
                return output;
            }
        }

        private static double Duration(string file)
        {
            ProcessStartInfo si = new ProcessStartInfo("ffprobe", "-v error -show_entries format=duration -of csv=p=0 \"" + file + "\"");
            si.UseShellExecute = false;
            si.RedirectStandardOutput = true;
            using (Process p = Process.Start(si))
            {
                string s = p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                // Invariant culture because ffprobe prints the duration with a '.' decimal point
                // whatever the locale.
                return double.Parse(s.Trim(), CultureInfo.InvariantCulture);
            }
        }

        [Theory]
        [InlineData("2")]
        [InlineData("0")]
        public void Run_WritesThePieceWithItsDurationAndModifiedTime(string offset)
        {
            string output = Path.Combine(video.Folder, "piece.mp4");
            // The fifth argument becomes the piece's last-write time, as checked below; "opendir"
            // is passed through as given.
            string printed = Run(null, video.Input, output, offset, "3", "2024-06-01 12:00:00", "opendir");
            Assert.Contains("Video extracted successfully!", printed);
            // Accepts 0.1 s either side of the requested 3 s.
            Assert.InRange(Duration(output), 2.9, 3.1);
            Assert.Equal(new DateTime(2024, 6, 1, 12, 0, 0), File.GetLastWriteTime(output));
        }

        [Fact]
        public void Run_DurationPastTheEnd_IsCutAtTheEndOfTheVideo()
        {
            string output = Path.Combine(video.Folder, "tail.mp4");
            // Offset 8 plus duration 5 would end at 13 s in a 10 s video, so the program prints 2
            // as the output duration (10 - 8).
            string printed = Run(null, video.Input, output, "8", "5");
            Assert.Contains("Output duration" + Environment.NewLine + "2" + Environment.NewLine, printed);
            Assert.InRange(Duration(output), 1.9, 2.1);
        }

        [Fact]
        public void Run_OffsetPastTheEnd_IsRefusedAfterTheOldOutputIsDeleted()
        {
            string output = Path.Combine(video.Folder, "late.mp4");
            File.WriteAllText(output, "an earlier piece");
            // Offset 12 lies past the 10 s end; the file written beforehand shows the old output
            // is removed even though the run is refused.
            string printed = Run(null, video.Input, output, "12", "3");
            Assert.Contains("ERROR:" + Environment.NewLine + "Seconds offset exceeds media duration.", printed);
            Assert.False(File.Exists(output));
        }

        [Theory]
        [InlineData("Missing/invalid input data.", "in", "out.mp4", "2")]
        [InlineData("Invalid input video.", "missing.mp4", "out.mp4", "2", "3")]
        [InlineData("Invalid start seconds offset.", "in", "out.mp4", "-1", "3")]
        [InlineData("Invalid duration.", "in", "out.mp4", "2", "three")]
        public void Run_BadArguments_AreRefused(string message, params string[] args)
        {
            // "in" stands for the fixture's video, and any other name is placed in the test
            // folder, so "missing.mp4" names a file that does not exist; the first row passes only
            // three arguments, with no duration.
            args[0] = args[0] == "in" ? video.Input : Path.Combine(video.Folder, args[0]);
            args[1] = Path.Combine(video.Folder, args[1]);
            string printed = Run(null, args);
            Assert.Contains("ERROR:" + Environment.NewLine + message, printed);
            // No out.mp4 afterwards shows a refused run writes nothing.
            Assert.False(File.Exists(Path.Combine(video.Folder, "out.mp4")));
        }

        [Fact]
        public void Run_WithoutFFmpegOnThePath_ShowsTheInstallHint()
        {
            // PATH set to a folder that does not exist, so the child cannot find ffmpeg.
            string printed = Run(Path.Combine(video.Folder, "no-such-folder"), video.Input, Path.Combine(video.Folder, "none.mp4"), "2", "3");
            Assert.Contains("Running this program requires ffmpeg.", printed);
        }
    }
}
