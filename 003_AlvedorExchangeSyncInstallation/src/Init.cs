/*
 * Static paths for the installer: the service folder is placed under Program Files, and the
 * archives are read from FilesToUnzip beside the running assembly.
 */
using System;
using System.IO;

namespace Alvedor.ExchangeSync.Installation
{
	public static class Init
	{
		public static string AssemblyDirectory
		{
			get
			{
				// CodeBase is a file URI; unescaping turns e.g. %20 back into a space.
				var codeBase = System.Reflection.Assembly.GetExecutingAssembly().CodeBase;
				var uri = new UriBuilder(codeBase);
				var path = Uri.UnescapeDataString(uri.Path);
                return Path.GetDirectoryName(path);
            }
		}
		public static string Env => Environment.GetEnvironmentVariable("ProgramFiles") ?? Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles);
		public static string AlvedorInformationssystemeGmbhPath => Path.Combine(Env, "Example Software");
		public static string ServicePath => Path.Combine(AlvedorInformationssystemeGmbhPath, "ExchangeTerminSync");

		public static string ConfigFileName => "braleNex.exe.config";
		public static string ExeFileName => "braleNex.exe";

		/// <summary>
		/// A static field, so it is computed once at type initialization, unlike the properties.
		/// </summary>
		public static string FolderWithFilesToExtract = Path.Combine(AssemblyDirectory, "FilesToUnzip");
	}
}
