/*
 * Console entry point: with exactly one argument it runs that file through
 * OlymarsUtility.BatchMode and exits with the code that returns; otherwise it prints usage and
 * exits with 0.
 */
using System;
using System.IO;
using System.Reflection;

namespace OlymarsBatch
{
	class MainClass
	{
		[STAThread]
		static int Main(string[] args)
		{
			// Relative paths, including a relative fileName argument, resolve against the
			// executable's folder rather than the caller's directory.
			Environment.CurrentDirectory = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);

			Version exeVersion = Assembly.GetExecutingAssembly().GetName().Version;
			string guiTitle = string.Format("Olymars Batch Utility {0}.{1}.{2}.{3}", exeVersion.Major, exeVersion.Minor, exeVersion.Build, exeVersion.Revision);
			if (args.Length == 1)
			{
				string fileName = args[0];

				Console.WriteLine(guiTitle);
				Console.WriteLine();
				Console.WriteLine();
				Console.WriteLine("Running in batch mode: {0}", fileName);
				Console.WriteLine();
				int exitCode = OlymarsUtility.BatchMode.RunInBatchMode(fileName);
				Console.WriteLine();
				Console.WriteLine("Exiting with code: {0}",exitCode);
				Environment.ExitCode = exitCode;
				return exitCode;
			}
			else
			{
				Console.WriteLine(guiTitle);
				Console.WriteLine();
				Console.WriteLine("USAGE: OlymarsBatch.exe <fileName>");
				return 0;
			}
		}
	}
}
