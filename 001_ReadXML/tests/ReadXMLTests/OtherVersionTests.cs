/*
 * Exercises the ReadXml store through full paths built under the test binaries' data folder, then
 * searches it by bare file name. Failures surface as thrown exceptions: a repeated or missing file
 * throws with a fixed message, and a malformed one throws XmlException. The missing-file exception
 * object is also kept in GetAllExceptions.
 */
using System;
using System.Xml;
using ReadXml.Values;
using Xunit;
using Read = ReadXml.Read;

namespace ReadXMLTests
{
    /// <summary>
    /// The other version in ReadXml/Class1.cs: loads by full path, keyed by file name, and
    /// throws on errors.
    /// </summary>
    public class OtherVersionTests
    {
        private static string DataFile(string name)
        {
            // The key is what follows the last backslash, as in a Windows path.
            return AppDomain.CurrentDomain.BaseDirectory + @"\data\" + name;
        }

        [Fact]
        public void LoadsByFullPathAndSearchesByFileName()
        {
            Read.Get.XmlFile(DataFile("books.xml"));

            Assert.Equal("Ledgers", Search.Get.GetInnerTextByXmlElementName("title", "books.xml"));
            Assert.Equal("city", Search.Get.GetValueByAttributeName("owner", "books.xml"));
            // Equal counts hold only while books.xml is the sole loaded file, which is why
            // Staff.xml is loaded after this check.
            Assert.Equal(Search.Get.GetAllNodesWithFiles()["books.xml"].Count, Search.Get.GetAllNodes().Count);
            Read.Get.XmlFile(DataFile("Staff.xml"));
            Assert.Equal("Ann", Search.Get.GetInnerTextByXmlElementName("person", "Staff.xml"));

            // Staff.xml was loaded in between, so this throw comes from the books.xml key already
            // being present.
            Exception repeated = Assert.Throws<Exception>(() => Read.Get.XmlFile(DataFile("books.xml")));
            Assert.Equal("File: books.xml had already in xml values.", repeated.Message);
        }

        [Fact]
        public void ThrowsOnAMissingOrBadFile()
        {
            Exception missing = Assert.Throws<Exception>(() => Read.Get.XmlFile(DataFile("missing.xml")));
            Assert.Equal("File: missing.xml does not exists.", missing.Message);
            Assert.Throws<XmlException>(() => Read.Get.XmlFile(DataFile("broken.xml")));
            Assert.Contains(missing, Read.Get.GetAllExceptions);
            Assert.False(Search.Get.GetAllNodesWithFiles().ContainsKey("broken.xml"));
        }
    }
}
