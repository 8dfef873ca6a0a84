/*
 * Checks that CompatibilityService upgrades a saved XML project by replaying the change lines
 * whose version is at least the file's Version and below the application version. Each test writes
 * the saved file into its own temporary folder and runs the service through the
 * TestCompatibilityService subclass. The returned XDocument is then compared as unformatted text.
 * The theory runs once with the change list given as a path and once as a stream.
 */
using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Linq;
using GalviNor.Common.Compatibility;
using Xunit;

namespace GalviNor.Common.Compatibility.Tests
{
    public class CompatibilityServiceTests : IDisposable
    {
        // The subclass a caller hands in: a default value per element and property, and a custom
        // step that adds the element named by its argument.
        private class TestCompatibilityService : CompatibilityService
        {
            /// <summary>
            /// parameters is the whole change line split on commas. For "1.2,,Custom,Note", index 3
            /// is Note, and &lt;Note /&gt; is appended as the root's last child, as Upgraded
            /// expects.
            /// </summary>
            protected override void CustomConvert(XmlDocument xmlDoc, string[] parameters)
            {
                xmlDoc.DocumentElement.AppendChild(xmlDoc.CreateElement(parameters[3]));
            }

            /// <summary>
            /// Upgraded shows the line Plant,Rate,,true receiving "Plant.Rate" from here, while
            /// Plant,Cost,42,false keeps its own 42.
            /// </summary>
            protected override string GetDefaultValue(string element, string property)
            {
                return element + "." + property;
            }
        }

        private const string SavedFile =
            "<Project><Version>1.0</Version>" +
            "<Plant><Name>P</Name><Capacity>10</Capacity></Plant>" +
            "<Old><A>1</A></Old><Gone><B>2</B></Gone>" +
            "<Site><From><Size>5</Size></From><To><X>0</X></To></Site></Project>";

        // Version, unused field, operation, arguments. 0.9 is older than the file and 2.0 is the
        // application's own version, so neither applies.
        private const string Changes =
            "0.9,,RemoveClass,Plant\n" +
            "1.0,,AddProperty,Plant,Cost,42,false\n" +
            "1.0,,ChangePropertyValue,Plant,Capacity,20\n" +
            "1.0,,AddProperty,Plant,Rate,,true\n" +
            "1.1,,RenameProperty,Plant,Name,Title\n" +
            "1.1,,RenameClass,Old,New\n" +
            "1.1,,RemoveClass,Gone\n" +
            "1.1,,RemoveProperty,Site,Missing\n" +
            "1.2,,MoveProperty,Site,From,To,Size,false\n" +
            "1.2,,Custom,Note\n" +
            "2.0,,RenameClass,Plant,Factory\n";

        /// <summary>
        /// Version stays 1.0. Added and renamed properties follow the untouched ones, so Title
        /// comes after Rate. New keeps Old's place and children, and the missing Site.Missing
        /// changes nothing. Size ends up in both From and To.
        /// </summary>
        private const string Upgraded =
            "<Project><Version>1.0</Version>" +
            "<Plant><Capacity>20</Capacity><Cost>42</Cost><Rate>Plant.Rate</Rate><Title>P</Title></Plant>" +
            "<New><A>1</A></New>" +
            "<Site><From><Size>5</Size></From><To><X>0</X><Size>5</Size></To></Site><Note /></Project>";

        /// <summary>
        /// Each test gets a fresh folder, because xUnit builds a new instance per test and calls
        /// Dispose after it, which deletes the folder with its files.
        /// </summary>
        private readonly string _Folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());

        public CompatibilityServiceTests()
        {
            Directory.CreateDirectory(_Folder);
        }

        public void Dispose()
        {
            Directory.Delete(_Folder, true);
        }

        private string Write(string name, string text)
        {
            string path = Path.Combine(_Folder, name);
            File.WriteAllText(path, text);
            return path;
        }

        private XDocument Convert(string savedFile, string changes, string version, bool fromStream)
        {
            string filePath = Write("saved.xml", savedFile);
            var service = new TestCompatibilityService();
            return fromStream
                ? service.Convert(filePath, new MemoryStream(Encoding.UTF8.GetBytes(changes)), version)
                : service.Convert(filePath, Write("changes.txt", changes), version);
        }

        [Theory]
        [InlineData(false)]
        [InlineData(true)]
        public void Convert_ReplaysTheChangesBetweenFileAndApplicationVersions(bool fromStream)
        {
            XDocument result = Convert(SavedFile, Changes, "2.0", fromStream);

            // DisableFormatting yields the single-line form of the expected string, so any change
            // in order or content fails.
            Assert.Equal(Upgraded, result.ToString(SaveOptions.DisableFormatting));
        }

        [Fact]
        public void Convert_FileAlreadyCurrent_ComesBackUnchanged()
        {
            // With the file at 2.0 no line falls in range, so neither the 0.9 removal nor the 2.0
            // rename touches the text.
            string current = SavedFile.Replace("<Version>1.0</Version>", "<Version>2.0</Version>");

            XDocument result = Convert(current, Changes, "2.0", false);

            Assert.Equal(current, result.ToString(SaveOptions.DisableFormatting));
        }

        [Fact]
        public void Convert_SkipsBlankLines()
        {
            // The empty line must be passed over without ending the replay, since the removal
            // after it still applies.
            XDocument result = Convert(SavedFile, "1.1,,RemoveClass,Gone\n\n1.1,,RemoveClass,Old\n", "2.0", true);

            Assert.Null(result.Root.Element("Gone"));
            Assert.Null(result.Root.Element("Old"));
        }
    }
}
