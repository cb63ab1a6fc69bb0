// Example program of the host stand-in: not part of the product. It does the host window's part
// and no more: it opens the add-ins of an assembly over a database description, or runs a batch
// file interactively (Source.BatchMode false, so the dialogs of the groups show).
using System;
using System.IO;
using System.Reflection;
using Olymars;

namespace OlymarsHost
{
	static class Program
	{
		[STAThread]
		static int Main(string[] args)
		{
			Environment.CurrentDirectory = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);
			if (args.Length == 3 && args[0] == "addin")
			{
				Olymars.SqlDbScan.Application application = new Olymars.SqlDbScan.Application(args[2]);
				foreach (Type type in Assembly.LoadFrom(Path.GetFullPath(args[1])).GetTypes())
					if (typeof(IOlymarsAddIn).IsAssignableFrom(type) && !type.IsAbstract)
						((IOlymarsAddIn)Activator.CreateInstance(type)).LoadAddIn(null, application);
				application.Save();
				return 0;
			}
			if (args.Length == 2 && args[0] == "run")
				return OlymarsUtility.BatchMode.Run(args[1], false);
			Console.WriteLine("USAGE: OlymarsHost.exe addin <assembly> <database description> | run <batch file>");
			return 2;
		}
	}
}
