/*
 * Tests CsvFileReader and IO.EmptyDirectory on files in a fresh temporary folder for each test.
 * The constructor creates the folder, and Dispose deletes it recursively after each test.
 */
using System;
using System.IO;
using Xunit;

namespace GalviNor.Common.Util.Tests
{
    public class FileTests : IDisposable
    {
        /// <summary>
        /// A new Guid name for each instance keeps tests from sharing or clashing on one folder.
        /// </summary>
        private readonly string _Folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());

        public FileTests()
        {
            Directory.CreateDirectory(_Folder);
        }

        public void Dispose()
        {
            if (Directory.Exists(_Folder))
                Directory.Delete(_Folder, true);
        }

        [Fact]
        public void CsvFileReader_ReadsEachLineIntoTheReusedRow()
        {
            string path = Path.Combine(_Folder, "data.csv");
            // Three lines with different field counts, one ending in an empty field, and a final
            // newline.
            File.WriteAllText(path, "a,b,c\n1,2\nx,\n");
            // The same row object is passed to every ReadRow. Each read replaces its fields, so
            // the second read holds two fields after three.
            var row = new CsvRow();

            using (var reader = new CsvFileReader(path))
            {
                Assert.True(reader.ReadRow(row));
                Assert.Equal(new[] { "a", "b", "c" }, row);
                Assert.True(reader.ReadRow(row));
                Assert.Equal(new[] { "1", "2" }, row);
                // LineText holds the raw line as read, without its newline.
                Assert.Equal("1,2", row.LineText);
                Assert.True(reader.ReadRow(row));
                // The trailing comma in "x," gives an empty last field.
                Assert.Equal(new[] { "x", "" }, row);
                // Returns false at the end of the file; the final newline adds no empty row.
                Assert.False(reader.ReadRow(row));
            }
        }

        [Fact]
        public void CsvFileReader_ReadsABareFileNameInTheCurrentDirectory()
        {
            File.WriteAllText(Path.Combine(_Folder, "data.csv"), "a,b\n");
            string previous = Directory.GetCurrentDirectory();
            // The current directory is shared by the whole process, so the finally block restores
            // it for other tests.
            Directory.SetCurrentDirectory(_Folder);
            try
            {
                using (var reader = new CsvFileReader("data.csv"))
                    Assert.True(reader.ReadRow(new CsvRow()));
            }
            finally
            {
                Directory.SetCurrentDirectory(previous);
            }
        }

        [Fact]
        public void EmptyDirectory_KeepsTheListedFiles_AndDeletesSubfolders()
        {
            string kept = Path.Combine(_Folder, "kept.txt");
            File.WriteAllText(kept, "");
            File.WriteAllText(Path.Combine(_Folder, "gone.txt"), "");
            Directory.CreateDirectory(Path.Combine(_Folder, "sub"));
            File.WriteAllText(Path.Combine(_Folder, "sub", "inner.txt"), "");
            string keptInSubfolder = Path.Combine(_Folder, "held", "kept.txt");
            Directory.CreateDirectory(Path.GetDirectoryName(keptInSubfolder));
            File.WriteAllText(keptInSubfolder, "");

            // Kept files are given as full paths. The one in "held" also keeps its folder, while
            // "sub" and its file are deleted.
            IO.EmptyDirectory(_Folder, keepFiles: new[] { kept, keptInSubfolder });

            Assert.Equal(new[] { kept }, Directory.GetFiles(_Folder));
            Assert.Equal(new[] { Path.GetDirectoryName(keptInSubfolder) }, Directory.GetDirectories(_Folder));
            Assert.True(File.Exists(keptInSubfolder));

            File.Delete(kept);
            // With no keep list and deleteDirectory true, the folder itself is removed; Dispose
            // then finds it gone, which is why it checks Exists.
            IO.EmptyDirectory(_Folder, deleteDirectory: true);
            Assert.False(Directory.Exists(_Folder));
        }
    }
}
