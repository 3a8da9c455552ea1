// Stand-in for braleNex's online update server and for the updater program it hands out
// (Alvedor.ExchangeTerminSync.Updater.exe, not in the repo).
// "UpdateServer.exe <prefix>", e.g. http://127.0.0.1:8765/, serves _ExchangeTerminSync/_Updater/Updater.zip
// to requests with Basic credentials: a zip holding this program under the updater's name.
// Started under that name with "<pid> <service name> <exe path>", it stands in for the updater: it
// writes what it was asked to update to updater.log beside itself and ends.
using System;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Reflection;

namespace UpdateServer
{
    class Program
    {
        static int Main(string[] args)
        {
            string self = Assembly.GetEntryAssembly().Location;
            if (args.Length == 3)
            {
                File.AppendAllText(Path.Combine(Path.GetDirectoryName(self), "updater.log"),
                    $"{DateTime.Now:s} update requested: process {args[0]}, service {args[1]}, program {args[2]}{Environment.NewLine}");
                return 0;
            }
            if (args.Length != 1)
            {
                Console.Error.WriteLine("usage: UpdateServer.exe <http prefix>");
                return 1;
            }
            byte[] zip;
            using (var buffer = new MemoryStream())
            {
                using (var archive = new ZipArchive(buffer, ZipArchiveMode.Create))
                using (var entry = archive.CreateEntry("Alvedor.ExchangeTerminSync.Updater.exe").Open())
                using (var exe = File.OpenRead(self))
                    exe.CopyTo(entry);
                zip = buffer.ToArray();
            }
            var listener = new HttpListener();
            listener.Prefixes.Add(args[0]);
            listener.Start();
            Console.WriteLine("Update server listening on " + args[0]);
            while (true)
            {
                var context = listener.GetContext();
                var auth = context.Request.Headers["Authorization"];
                if (auth == null || !auth.StartsWith("Basic "))
                    context.Response.StatusCode = 401;
                else if (context.Request.Url.AbsolutePath == "/_ExchangeTerminSync/_Updater/Updater.zip")
                {
                    context.Response.ContentType = "application/zip";
                    context.Response.OutputStream.Write(zip, 0, zip.Length);
                }
                else
                    context.Response.StatusCode = 404;
                Console.WriteLine($"{DateTime.Now:s} {context.Request.HttpMethod} {context.Request.Url.AbsolutePath} -> {context.Response.StatusCode}");
                context.Response.Close();
            }
        }
    }
}
