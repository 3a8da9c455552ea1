/*
 * A Quartz job that downloads the updater package, unpacks it into the Mandant-specific folder and
 * launches the updater executable with this process's id, the service name and this program's
 * executable path. All paths come from Init. The steps run in a fixed order: ensure the data
 * folder exists, clear the old extraction folder, download the zip over any previous copy,
 * recreate the folder and extract, then start the process. The job does not wait for the updater
 * to finish.
 */
using Quartz;
using System;
using System.IO;
using System.IO.Compression;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;

namespace braleNex.Updater
{
    public class AlvedorServiceUpdateJob : IJob
    {
        /// <summary>
        /// Service name received from Program and passed to the updater as its second argument.
        /// </summary>
        private readonly string _serviceName;

        public AlvedorServiceUpdateJob(string serviceName)
        {
            _serviceName = serviceName;
        }

        public async Task Execute(IJobExecutionContext context)
        {
            Logging.ServiceLogger.Trace("{Method} ({job})", nameof(Execute), context);
            // The handler is disposed together with the client when the using block ends.
            using (var httpClient =
                new HttpClient(handler: new HttpClientHandler()))
            {
                var byteArray = Encoding.ASCII.GetBytes("<update-user>:<update-password>");
                // Every request from this client carries a Basic Authorization header.
                httpClient.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Basic",
                    Convert.ToBase64String(byteArray));
                var updaterProgramDataSubDirectoryInfo = new DirectoryInfo(Init.UpdaterProgramDataSubDirectory);
                // The folder is created first because FileStream does not create missing
                // directories for the zip file.
                if (!updaterProgramDataSubDirectoryInfo.Exists)
                {
                    updaterProgramDataSubDirectoryInfo.Create();
                }

                var updaterUnzipPath = new DirectoryInfo(Init.UpdaterUnzipPath);
                if (updaterUnzipPath.Exists)
                {
                    // Recursive delete of any earlier extraction.
                    updaterUnzipPath.Delete(true);
                }

                Logging.ServiceLogger.Info(
                    $"Downloading {Init.UpdaterZipRemotePath} to {Init.UpdaterZipFullName}...");
                // Streams the response body to the zip file. FileMode.Create overwrites an earlier
                // download, and the FileStream is opened for asynchronous I/O with a 4096-byte
                // buffer.
                using (var request = new HttpRequestMessage(HttpMethod.Get, Init.UpdaterZipRemotePath))
                using (var contentStream = await (await httpClient.SendAsync(request).ConfigureAwait(false)).Content.ReadAsStreamAsync().ConfigureAwait(false))
                using (var stream = new FileStream(Init.UpdaterZipFullName, FileMode.Create, FileAccess.Write,
                    FileShare.None, 4096, true))
                    await contentStream.CopyToAsync(stream).ConfigureAwait(false);
                Logging.ServiceLogger.Info(
                    $"Download completed {Init.UpdaterZipRemotePath} to {Init.UpdaterZipFullName}.");
            }

            // The folder is cleared and recreated right before extraction. ExtractToDirectory
            // without an overwrite option throws if a target file already exists.
            var targetFolderDirectoryInfo = new DirectoryInfo(Init.UpdaterUnzipPath);
            if (targetFolderDirectoryInfo.Exists)
            {
                targetFolderDirectoryInfo.Delete(true);
            }

            targetFolderDirectoryInfo.Create();

            Logging.ServiceLogger.Info($"Extracting {Init.UpdaterZipFullName} to {Init.UpdaterUnzipPath}...");


            using (var fileStream = new FileStream(Init.UpdaterZipFullName, FileMode.Open))
            using (var zip = new ZipArchive(fileStream, ZipArchiveMode.Read))
                zip.ExtractToDirectory(Init.UpdaterUnzipPath);

            Logging.ServiceLogger.Info($"{Init.UpdaterZipFullName} extracted to {Init.UpdaterUnzipPath}...");

            // Location is null when there is no entry assembly, in which case the updater is not
            // started. The .dll-to-.exe replacement covers hosts whose entry assembly is a dll.
            var executingAssembly = Assembly.GetEntryAssembly()?.Location;
            Logging.ServiceLogger.Trace(Assembly.GetEntryAssembly()?.Location);
            if (executingAssembly != null)
            {
                Logging.ServiceLogger.Info($"{Init.UpdaterExeFullName} Prozess wird gestartet...");
                executingAssembly = executingAssembly.Replace(".dll", ".exe");
                // The current process id is the first argument. The service name and executable
                // path are quoted so that spaces survive argument parsing.
                int pid = System.Diagnostics.Process.GetCurrentProcess().Id;
                Logging.ServiceLogger.Info(
                    $"Start {Init.UpdaterExeFullName} with arguments: {pid} \"{_serviceName}\" \"{executingAssembly}\"");
                // Process.Start returns without waiting for the updater to exit.
                System.Diagnostics.Process.Start(Init.UpdaterExeFullName,
                    $"{pid} \"{_serviceName}\" \"{executingAssembly}\"");
            }
        }
    }
}
