/*
 * Starts the built OlymarsBatch.exe as a separate process, under mono when the tests themselves
 * run on Mono, and checks its exit code and console text. With no argument it must print the usage
 * and return 0. With a batch file that does not exist it must announce batch mode and return
 * nonzero.
 */
using System;
using System.IO;
using System.Diagnostics;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace OlymarsBatch.Tests
{
	public class MainClassTests
	{
		/// <summary>Starts OlymarsBatch.exe as a user does and returns its exit code and output.</summary>
		internal static int Run(out string output, params string[] args)
		{
			string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OlymarsBatch.exe");
			ProcessStartInfo start = Type.GetType("Mono.Runtime") != null ? new ProcessStartInfo("mono", "\"" + exe + "\"") : new ProcessStartInfo(exe, "");
			foreach (string arg in args)
				start.Arguments += " \"" + arg + "\"";
			start.UseShellExecute = false;
			start.RedirectStandardOutput = true;
			start.RedirectStandardError = true;
			using (Process process = Process.Start(start))
			{
				// Standard output is read to its end first, and then standard error, so any error
				// text follows all the normal output.
				output = process.StandardOutput.ReadToEnd() + process.StandardError.ReadToEnd();
				process.WaitForExit();
				return process.ExitCode;
			}
		}

		[Fact]
		public void WithoutArgumentPrintsTheUsageAndExitsWithZero()
		{
			string output;
			Assert.Equal(0, Run(out output));
			Assert.StartsWith("Olymars Batch Utility ", output);
			Assert.Contains("USAGE: OlymarsBatch.exe <fileName>", output);
		}

		[Fact]
		public void AMissingBatchFileExitsWithNonZero()
		{
			string output;
			Assert.NotEqual(0, Run(out output, Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".xml")));
			Assert.Contains("Running in batch mode", output);
		}
	}
}
