// Stand-in for the host program's batch runner (OlymarsUtility.BatchMode): not part of the product.
// A batch file names a database description, an output folder and the template groups to run:
//   <Batch Database="Sample.xml" Output="output">
//     <Group Assembly="BuiltInGroups.dll" Class="BuiltInGroups.Group1">
//       <Parameter Name="Language" Value="English" />
//       <Template Name="spI_Table" />   (optional; none listed means all)
//     </Group>
//   </Batch>
// Relative paths resolve against the batch file's folder, then (assemblies) against this host's.
using System;
using System.Collections;
using System.IO;
using System.Reflection;
using System.Text;
using System.Xml;
using Olymars.Executor;
using Olymars.SqlDbScan;

namespace OlymarsUtility
{
	public class BatchMode
	{
		public static int RunInBatchMode(string fileName)
		{
			return Run(fileName, true);
		}

		/// <summary>Runs every group of the batch file; 0 when every call succeeded.</summary>
		public static int Run(string fileName, bool batchMode)
		{
			XmlDocument batch = new XmlDocument();
			try
			{
				batch.Load(fileName);
			}
			catch (Exception ex)
			{
				Console.WriteLine("The batch file can't be read: {0}", ex.Message);
				return 2;
			}
			string folder = Path.GetDirectoryName(Path.GetFullPath(fileName));
			XmlElement root = batch.DocumentElement;
			if (root.Name != "Batch" || root.GetAttribute("Database") == string.Empty || root.GetAttribute("Output") == string.Empty)
			{
				Console.WriteLine("The batch file must be a <Batch> element with Database and Output attributes.");
				return 2;
			}

			Olymars.SqlDbScan.Application application;
			try
			{
				application = new Olymars.SqlDbScan.Application(Path.Combine(folder, root.GetAttribute("Database")));
			}
			catch (Exception ex)
			{
				Console.WriteLine("The database description can't be read: {0}", ex.Message);
				return 2;
			}

			Source source = new Source();
			source.BaseDirectory = Path.Combine(folder, root.GetAttribute("Output"));
			source.BatchMode = batchMode;
			Directory.CreateDirectory(source.BaseDirectory);

			int failures = 0;
			try
			{
				foreach (XmlElement group in root.SelectNodes("Group"))
				{
					int result = RunGroup(application, source, group, folder);
					if (result < 0)
						return 2;
					failures += result;
				}
			}
			finally
			{
				application.Save();
			}
			Console.WriteLine("{0} call(s) failed.", failures);
			return failures == 0 ? 0 : 1;
		}

		/// <summary>The number of failed calls, or -1 when the group can't be created.</summary>
		static int RunGroup(Olymars.SqlDbScan.Application application, Source source, XmlElement group, string folder)
		{
			string assemblyFile = group.GetAttribute("Assembly");
			string className = group.GetAttribute("Class");
			Type type;
			try
			{
				string path = Path.Combine(folder, assemblyFile);
				if (!File.Exists(path))
					path = Path.Combine(new Source().OlymarsBaseDirectory, assemblyFile);
				Assembly assembly = Assembly.LoadFrom(path);
				type = assembly.GetType(className, true);
				source.LastUpdated = File.GetLastWriteTime(path);
				source.Revision = assembly.GetName().Version.Revision;
			}
			catch (Exception ex)
			{
				Console.WriteLine("The group {0} of {1} can't be loaded: {2}", className, assemblyFile, ex.Message);
				return -1;
			}

			Response response = new Response();
			ConstructorInfo constructor = type.GetConstructors()[0];
			ArrayList arguments = new ArrayList();
			foreach (ParameterInfo parameter in constructor.GetParameters())
			{
				if (parameter.ParameterType == typeof(Olymars.SqlDbScan.Application))
					arguments.Add(application);
				else if (parameter.ParameterType == typeof(Response))
					arguments.Add(response);
				else if (parameter.ParameterType == typeof(Source))
					arguments.Add(source);
				else
				{
					XmlElement value = (XmlElement)group.SelectSingleNode("Parameter[@Name='" + parameter.Name.Replace("DynamicParameters_", "") + "']");
					arguments.Add(value == null ? string.Empty : value.GetAttribute("Value"));
				}
			}
			object instance = constructor.Invoke(arguments.ToArray());

			ArrayList templates = new ArrayList();
			foreach (XmlElement template in group.SelectNodes("Template"))
				templates.Add(template.GetAttribute("Name"));

			int failures = 0;
			MethodInfo[] methods = type.GetMethods(BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly);
			Array.Sort(methods, delegate(MethodInfo a, MethodInfo b) { return a.MetadataToken.CompareTo(b.MetadataToken); });
			foreach (MethodInfo getName in methods)
			{
				if (!getName.Name.EndsWith("_GetName"))
					continue;
				string name = getName.Name.Substring(0, getName.Name.Length - "_GetName".Length);
				Type[] parameterTypes = Array.ConvertAll(getName.GetParameters(), delegate(ParameterInfo p) { return p.ParameterType; });
				MethodInfo body = type.GetMethod(name, parameterTypes);
				if (body == null || (templates.Count > 0 && !templates.Contains(name)))
					continue;

				IList objects;
				if (parameterTypes.Length == 0)
					objects = new object[] { null };
				else if (parameterTypes[0] == typeof(Table))
					objects = application.Tables;
				else if (parameterTypes[0] == typeof(StoredProcedure))
					objects = application.StoredProcedures;
				else
					continue;

				foreach (object item in objects)
					if (!RunTemplate(instance, getName, body, item, response, source))
						failures++;
			}
			return failures;
		}

		static bool RunTemplate(object instance, MethodInfo getName, MethodInfo body, object item, Response response, Source source)
		{
			Template template = new Template(body.Name);
			source.CurrentTemplate = template;
			response.Clear();
			object[] arguments = item == null ? new object[0] : new object[] { item };
			string outputName = string.Empty;
			bool thrown = false;
			try
			{
				outputName = (string)getName.Invoke(instance, arguments);
				body.Invoke(instance, arguments);
			}
			catch (TargetInvocationException ex)
			{
				thrown = true;
				if (template.Succeeded)
					template.ExecutionStatusCode = GenerationStatus.Failure;
				template.ExecutionStatusMessage = ex.InnerException.Message;
			}

			if (!thrown && response.Text.Length > 0)
			{
				string path = Path.Combine(source.BaseDirectory, outputName.Replace('\\', Path.DirectorySeparatorChar));
				Directory.CreateDirectory(Path.GetDirectoryName(path));
				File.WriteAllText(path, response.Text, new UTF8Encoding(false));
			}
			Console.WriteLine("{0,-12} {1}({2}) -> {3}: {4}", template.ExecutionStatusCode, body.Name, item, outputName, template.ExecutionStatusMessage);
			return template.Succeeded && !thrown;
		}
	}
}
