/*
 * Checks the logger on its own. Entries go to numbered trace files in a log folder beside the test
 * binaries, and each exception chain is written message by message. A file padded past the size
 * limit makes the next entry start a new number, and concurrent calls lose no entries.
 */
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using ReadXml.Logger;
using Xunit;

namespace LoggerTests
{
    public class LogErrorTests
    {
        [Fact]
        public void LogsTheChainToTheDaysFileAndRollsOverBySize()
        {
            DateTime now = DateTime.Now;
            // Suffix shared by the day's files, for example trace_<day>_<month>_<year>.log, with
            // the file number prefixed below.
            string day = string.Format("trace_{0}_{1}_{2}.log", now.Day, CultureInfo.InvariantCulture.DateTimeFormat.GetAbbreviatedMonthName(now.Month), now.Year);
            string folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log");
            // Starting from an empty folder makes this run's first entry land in file 1.
            if (Directory.Exists(folder)) Directory.Delete(folder, true); // a log of an earlier run

            LogError.Get.Log(new Exception("outer", new Exception("inner")), "first");
            string first = File.ReadAllText(Path.Combine(folder, "1_" + day));
            Assert.Contains("Message: outer" + Environment.NewLine, first);
            Assert.Contains("Message: inner" + Environment.NewLine, first);
            Assert.Contains("Custom Message :  first", first);

            File.AppendAllText(Path.Combine(folder, "1_" + day), new string('x', 2 * 1024 * 1024));
            LogError.Get.Log(new Exception("later"), "second");
            Assert.Contains("Message: later", File.ReadAllText(Path.Combine(folder, "2_" + day)));
            Assert.DoesNotContain("later", File.ReadAllText(Path.Combine(folder, "1_" + day)));

            File.AppendAllText(Path.Combine(folder, "2_" + day), new string('x', 2 * 1024 * 1024));
            LogError.Get.Log(new Exception("third"), "third");
            Assert.Contains("Message: third", File.ReadAllText(Path.Combine(folder, "3_" + day)));
            Assert.DoesNotContain("third", File.ReadAllText(Path.Combine(folder, "2_" + day)));
        }

        [Fact]
        public void LogsFromManyThreadsAtOnceAreAllWritten()
        {
            Parallel.For(0, 200, i => LogError.Get.Log(new Exception("parallel"), null));

            string folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log");
            // The count holds whichever test runs first, because only entries with this message
            // are counted, read across all files in case a rollover split them.
            string log = string.Concat(Directory.GetFiles(folder).Select(File.ReadAllText));
            Assert.Equal(200, log.Split(new[] { "Message: parallel" }, StringSplitOptions.None).Length - 1);
        }
    }
}
