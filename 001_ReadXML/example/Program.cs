using System;
using ReadXML;
using ReadXML.Values;

namespace ReadXMLExample
{
    /// <summary>
    /// Loads the files named on the command line from the configured folder, prints a few
    /// lookups for each, then every error that was kept (errors also go to the log).
    /// </summary>
    public static class Program
    {
        public static void Main(string[] args)
        {
            foreach (string file in args)
            {
                Read.Get.XmlFile(file);
            }

            foreach (var loaded in Search.Get.GetAllNodesWithFiles())
            {
                xmlvalue root = loaded.Value[0];
                Console.WriteLine("{0}: root <{1}>, {2} nodes", loaded.Key, root.Name, loaded.Value.Count);
                Console.WriteLine("  inner text of <{0}>: {1}", root.Name, Search.Get.GetInnerTextByXmlElementName(root.Name, loaded.Key).Trim());
                foreach (string attribute in root.Attributes.Keys)
                {
                    Console.WriteLine("  attribute {0}: {1}", attribute, Search.Get.GetValueByAttributeName(attribute, loaded.Key));
                }
            }

            Console.WriteLine("nodes in all files: {0}", Search.Get.GetAllNodes().Count);
            foreach (Exception error in Read.Get.GetAllExceptions)
            {
                Console.WriteLine("error: {0}", error.Message);
            }
        }
    }
}
