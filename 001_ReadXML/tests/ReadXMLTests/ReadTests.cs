/*
 * Checks the ReadXML library end to end against files resolved by bare name. The static
 * constructor clears the log folder and loads the two data files before any test, and each test
 * then queries the shared store through Search.Get or inspects the kept exceptions and the log
 * text. Here a bad load does not throw; it is recorded in GetAllExceptions and written to the log,
 * so tests assert on those after the call returns.
 */
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml;
using ReadXML;
using ReadXML.Logger;
using ReadXML.Values;
using Xunit;

namespace ReadXMLTests
{
    /// <summary>
    /// The library as a caller joins it: the app config (ReadXMLTests.dll.config) names the data
    /// folder and the log. Read.Get is one store for the whole run, so books.xml and Staff.xml
    /// are loaded once here.
    /// </summary>
    public class ReadTests
    {
        /// <summary>
        /// Runs once before the first test, so later log assertions see only this run's output and
        /// both files are in the store whichever test runs first.
        /// </summary>
        static ReadTests()
        {
            string log = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log");
            if (Directory.Exists(log)) Directory.Delete(log, true); // a log of an earlier run
            Read.Get.XmlFile("books.xml");
            Read.Get.XmlFile("Staff.xml");
        }

        private static string LogPath(int number)
        {
            DateTime now = DateTime.Now;
            // Builds for example 2_errors_<day>_<month>_<year>.txt, with the month abbreviated in
            // the invariant culture so the name does not depend on the machine's locale.
            string name = string.Format("{0}_errors_{1}_{2}_{3}.txt", number, now.Day, CultureInfo.InvariantCulture.DateTimeFormat.GetAbbreviatedMonthName(now.Month), now.Year);
            return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log", name);
        }

        /// <summary>The day's log, over all its numbered files.</summary>
        private static string LogText()
        {
            // Reads every file in the log folder, found as the directory of the first numbered
            // path; since the static constructor emptied it, this is this run's output.
            return string.Concat(Directory.GetFiles(Path.GetDirectoryName(LogPath(1))).Select(File.ReadAllText));
        }

        private static string[] Errors()
        {
            return Read.Get.GetAllExceptions.Select(e => e.Message).ToArray();
        }

        [Fact]
        public void SearchesByElementNameInOneFileOrInAll()
        {
            Assert.Equal("Ledgers", Search.Get.GetInnerTextByXmlElementName("title", "books.xml"));
            Assert.Equal("<title>Ledgers</title>", Search.Get.GetInnerXmlByXmlElementName("book", "books.xml"));
            // Text content is itself a node named #text, and its value is the text.
            Assert.Equal("Ledgers", Search.Get.GetValueByXmlElementName("#text", "books.xml"));
            Assert.Equal("Ann", Search.Get.GetInnerTextByXmlElementName("person"));
            Assert.Equal("Ann", Search.Get.GetInnerTextByXmlElementName("person", "Staff.xml"));

            // This lookup yields a node with text but no attributes or children, while the
            // WithChild lookup below returns both.
            xmlvalue copy = Search.Get.GetNodeByXmlElementName("book");
            Assert.Equal("Ledgers", copy.innerText);
            Assert.Empty(copy.Attributes);
            Assert.Empty(copy.Childs);
            xmlvalue stored = Search.Get.GetNodeByXmlElementNameWithChild("book");
            Assert.Equal("111", stored.Attributes["isbn"]);
            Assert.Equal("title", stored.Childs.Single().Name);
        }

        [Fact]
        public void AnUnknownFileGivesAnEmptyResultAndIsLogged()
        {
            Assert.Equal("", Search.Get.GetInnerTextByXmlElementName("title", "unknown.xml"));
            Assert.Null(Search.Get.GetNodeByXmlElementName("title", "unknown.xml"));
            // The miss does not throw; it is only recorded in the log.
            Assert.Contains("Error in searching Xml Element.", LogText());
        }

        [Fact]
        public void SearchesByAttributeName()
        {
            Assert.Equal("111", Search.Get.GetValueByAttributeName("isbn", "books.xml"));
            Assert.Equal("clerk", Search.Get.GetValueByAttributeName("role"));
            Assert.Equal("library", Search.Get.GetNodeByAttributeName("owner").Name);
            Assert.Equal("", Search.Get.GetValueByAttributeName("none"));
        }

        [Fact]
        public void ListsAllNodesAndAllNodesByFile()
        {
            var byFile = Search.Get.GetAllNodesWithFiles();
            Assert.Equal("library", byFile["books.xml"][0].Name);
            // Each file's list is flat, in document order, and includes text nodes: root, child
            // element, then its text.
            Assert.Equal(new[] { "staff", "person", "#text" }, byFile["Staff.xml"].Select(x => x.Name));
            Assert.Equal(byFile.Values.Sum(nodes => nodes.Count), Search.Get.GetAllNodes().Count);
        }

        [Fact]
        public void AMissingOrBadFileIsKeptAndLogged()
        {
            Read.Get.XmlFile("missing.xml");
            Read.Get.XmlFile("broken.xml");

            Assert.Contains("File: missing.xml does not exists.", Errors());
            Assert.Contains(Read.Get.GetAllExceptions, e => e is XmlException);
            Assert.False(Search.Get.GetAllNodesWithFiles().ContainsKey("missing.xml"));
            Assert.False(Search.Get.GetAllNodesWithFiles().ContainsKey("broken.xml"));
            string log = LogText();
            // The log carries its own custom message for each failure, separate from the kept
            // exception's message checked above.
            Assert.Contains("Custom Message :  File: missing.xml does not exist.", log);
            Assert.Contains("Custom Message :  File: broken.xml is not a valid xml/configration file.", log);
        }

        [Fact]
        public void ARepeatedFileIsKeptAsAnError()
        {
            Read.Get.XmlFile("Staff.xml");

            Assert.Contains("File: Staff.xml had already in xml values.", Errors());
            // A repeated load is refused, so the file keeps its three nodes instead of gaining a
            // second set.
            Assert.Equal(3, Search.Get.GetAllNodesWithFiles()["Staff.xml"].Count);
        }

        [Fact]
        public void LogWritesEachExceptionOfTheChainToTheDaysFile()
        {
            LogError.Get.Log(new Exception("outer", new Exception("inner")), "while testing");

            string log = LogText();
            Assert.Contains("Message: outer" + Environment.NewLine, log);
            Assert.Contains("Message: inner" + Environment.NewLine, log);
            Assert.Contains("Custom Message :  while testing", log);

            // Padding file 1 by 2 MiB pushes it past the size at which the logger moves on, so the
            // next entry opens file 2; the same step then forces file 3.
            File.AppendAllText(LogPath(1), new string('x', 2 * 1024 * 1024));
            LogError.Get.Log(new Exception("second file"), null);
            File.AppendAllText(LogPath(2), new string('x', 2 * 1024 * 1024));
            LogError.Get.Log(new Exception("third file"), null);
            Assert.Contains("Message: third file", File.ReadAllText(LogPath(3)));
            // The entry goes only to the new file, not also to the full one.
            Assert.DoesNotContain("third file", File.ReadAllText(LogPath(2)));
        }
    }
}
