// Stand-in for the site's mail server ("smtphost"): Mono's SmtpClient ignores the pickup-directory
// setting, so the site's mail comes here over SMTP and each message is written, as received, to a
// .eml file. Usage: Smtp <port> <folder> (listens on 127.0.0.1)
using System.Net;
using System.Net.Sockets;
using System.Text;

var port = int.Parse(args[0]);
var folder = Path.GetFullPath(args[1]);
Directory.CreateDirectory(folder);
var listener = new TcpListener(IPAddress.Loopback, port);
listener.Start();
Console.WriteLine($"SMTP stand-in on 127.0.0.1:{port}, writing to {folder}");
while (true)
{
    var client = await listener.AcceptTcpClientAsync();
    _ = Task.Run(() => Serve(client));
}

void Serve(TcpClient client)
{
    using (client)
    using (var stream = client.GetStream())
    {
        // Latin1 keeps every byte as it came, so the message is stored unchanged.
        var reader = new StreamReader(stream, Encoding.Latin1);
        var writer = new StreamWriter(stream, Encoding.Latin1) { NewLine = "\r\n", AutoFlush = true };
        writer.WriteLine("220 smtphost SMTP stand-in ready");
        bool from = false, to = false;
        string line;
        while ((line = reader.ReadLine()) != null)
        {
            var cmd = (line.Length >= 4 ? line[..4] : line).ToUpperInvariant();
            switch (cmd)
            {
                case "EHLO": case "HELO": from = to = false; writer.WriteLine("250 smtphost"); break;
                case "MAIL": from = true; to = false; writer.WriteLine("250 OK"); break;
                case "RCPT":
                    if (!from) { writer.WriteLine("503 MAIL first"); break; }
                    to = true; writer.WriteLine("250 OK"); break;
                case "DATA":
                    if (!to) { writer.WriteLine("503 RCPT first"); break; }
                    writer.WriteLine("354 End data with <CR><LF>.<CR><LF>");
                    var data = new StringBuilder();
                    while ((line = reader.ReadLine()) != null && line != ".")
                        data.Append(line.StartsWith('.') ? line[1..] : line).Append("\r\n");
                    if (line == null) return;
                    var name = $"{DateTime.UtcNow:yyyyMMddHHmmssfff}-{Guid.NewGuid():N}.eml";
                    File.WriteAllText(Path.Combine(folder, name), data.ToString(), Encoding.Latin1);
                    from = to = false;
                    writer.WriteLine("250 OK " + name); break;
                case "RSET": from = to = false; writer.WriteLine("250 OK"); break;
                case "NOOP": writer.WriteLine("250 OK"); break;
                case "QUIT": writer.WriteLine("221 Bye"); return;
                default: writer.WriteLine("502 Command not implemented"); break;
            }
        }
    }
}
