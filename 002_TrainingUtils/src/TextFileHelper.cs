using System.IO;

namespace Training.Utils
{
    /// <summary>
    /// Text file manipulation utility functions
    /// </summary>
    public static class TextFileHelper
    {
        /// <summary>
        /// Opens the data file and returns a handle to it
        /// </summary>
        /// <param name="file">The file to open</param>
        /// <returns>A StreamReader</returns>
        public static StreamReader OpenDataReader(string file)
        {
            // The caller owns the returned reader and must dispose it to release the file; a
            // missing file throws FileNotFoundException.
            return new StreamReader(file);
        }

        /// <summary>
        /// Opens a data file for writing and returns a handle to it
        /// </summary>
        /// <param name="file">The file to open</param>
        /// <returns>A StreamWriter</returns>
        public static StreamWriter OpenDataWriter(string file)
        {
            // Truncates an existing file or creates a new one, writing UTF-8 without a BOM; the
            // caller must dispose the writer to flush and close it.
            return new StreamWriter(file);
        }
    }
}
