using System;
using System.IO;
using Training.Utils;

// Writes a small data file with OpenDataWriter and reads it back with OpenDataReader.
class Program
{
    static void Main()
    {
        var file = Path.Combine(Path.GetTempPath(), "training-example.txt");
        using (var writer = TextFileHelper.OpenDataWriter(file))
        {
            writer.WriteLine("Module;Quiz");
            writer.WriteLine("Safety;Fire exits");
        }
        using (var reader = TextFileHelper.OpenDataReader(file))
        {
            Console.Write(reader.ReadToEnd());
        }
        File.Delete(file);
    }
}
