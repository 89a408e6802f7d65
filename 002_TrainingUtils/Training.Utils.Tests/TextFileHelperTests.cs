/*
 * Checks TextFileHelper in two ways. Text with a Cyrillic line, written to a temp file through
 * OpenDataWriter, must read back unchanged through OpenDataReader. Opening a reader on a path that
 * does not exist must throw FileNotFoundException.
 */
using System.IO;
using Training.Utils;
using Xunit;

namespace Training.Utils.Tests
{
    public class TextFileHelperTests
    {
        [Fact]
        public void WhatTheWriterWritesTheReaderReads()
        {
            var file = Path.GetTempFileName();
            using (var writer = TextFileHelper.OpenDataWriter(file))
                writer.Write("a;b\nПравильные ответы\n");
            using (var reader = TextFileHelper.OpenDataReader(file))
                Assert.Equal("a;b\nПравильные ответы\n", reader.ReadToEnd());
            File.Delete(file);
        }

        [Fact]
        public void MissingFileThrows()
        {
            Assert.Throws<FileNotFoundException>(() => TextFileHelper.OpenDataReader(Path.Combine(Path.GetTempPath(), "no-such-training-file.txt")));
        }
    }
}
