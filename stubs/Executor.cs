// Stand-in for the host program's template executor (Olymars.Executor): not part of the product.
// It holds only the members the project's templates call.
using System;
using System.IO;
using System.Text;

namespace Olymars.Executor
{
	/// <summary>The statuses the templates set. Success is the value a call starts with.</summary>
	public enum GenerationStatus
	{
		Success = 0,
		Information = 1,
		Problem = 2,
		Ignored, Ignore, Skipped, Positive_DoNotTry_DoNotIgnore_LogError,
		Error, GenerationError, Failed, ErrorAndContinue, Failure, Break, SpecializedError, ScriptError, ErrorOccured,
	}

	/// <summary>The template being run: its status and message.</summary>
	public class Template
	{
		public string Name;
		public GenerationStatus ExecutionStatusCode = GenerationStatus.Success;
		public string ExecutionStatusMessage = string.Empty;

		public Template(string name) { Name = name; }

		/// <summary>Information, ignored, skipped and declined calls count as success; every other status as failure.</summary>
		public bool Succeeded
		{
			get
			{
				return ExecutionStatusCode == GenerationStatus.Success || ExecutionStatusCode == GenerationStatus.Information
					|| ExecutionStatusCode == GenerationStatus.Ignored || ExecutionStatusCode == GenerationStatus.Ignore
					|| ExecutionStatusCode == GenerationStatus.Skipped || ExecutionStatusCode == GenerationStatus.Positive_DoNotTry_DoNotIgnore_LogError;
			}
		}
	}

	/// <summary>Collects the text of one output.</summary>
	public class Response
	{
		readonly StringBuilder text = new StringBuilder();

		public void Write(string value) { text.Append(value); }
		public void WriteLine() { text.Append("\r\n"); }
		public void WriteLine(string value) { text.Append(value).Append("\r\n"); }

		public string Text { get { return text.ToString(); } }
		public void Clear() { text.Length = 0; }
	}

	/// <summary>What the host tells a template group about the run.</summary>
	public class Source
	{
		public string BaseDirectory;
		public bool BatchMode;
		public bool DesignMode = false;
		public Template CurrentTemplate;
		public DateTime LastUpdated;
		public int Revision;

		/// <summary>The host's own folder: the one holding this assembly and its Images folder.</summary>
		public string OlymarsBaseDirectory
		{
			get { return Path.GetDirectoryName(new Uri(typeof(Source).Assembly.CodeBase).LocalPath); }
		}
	}
}
