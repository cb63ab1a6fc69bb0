/*
 * Drives the namespace chooser and the dialog for stored procedures in error through the code that
 * shows them, then checks return values, dialog counts and the extended properties written back.
 * Sample gives each test its own temporary copy of the sample database file, with chosen
 * procedures marked in error. WithDialogs hooks Application.Idle so that, while a modal dialog
 * runs its message loop, each newly visible form goes to a test callback that fills boxes and
 * clicks buttons. Parallel runs are off for the assembly, since the idle hook sees every open form
 * in the process.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.ExceptionServices;
using System.Windows.Forms;
using System.Xml;
using BuiltInGroupsExtension;
using Olymars.Executor;
using Olymars.SqlDbScan;
using Xunit;
using Database = Olymars.SqlDbScan.Application;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace BuiltInGroupsExtension.Tests
{
	/// <summary>The two dialogs, shown as the templates show them: outside batch mode.</summary>
	public class DialogsTests
	{
		static readonly Source Interactive = new Source { BatchMode = false };

		/// <summary>A copy of the sample, the named procedures set in error.</summary>
		static Database Sample(params string[] inError)
		{
			XmlDocument document = new XmlDocument();
			document.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample", "Sample.xml"));
			// A name with no StoredProcedure element makes SelectSingleNode return null, so the
			// cast and SetAttribute throw before any file is written.
			foreach (string name in inError)
				((XmlElement)document.SelectSingleNode("//StoredProcedure[@Name='" + name + "']")).SetAttribute("Error", "Error in " + name);
			string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".xml");
			document.Save(path);
			return new Database(path);
		}

		/// <summary>
		/// Runs call; each dialog it shows is handed to drive, which must close it (a dialog left
		/// open is closed, so that a failing test does not hang). Returns the dialogs' count.
		/// </summary>
		static int WithDialogs(Action call, Action<Form> drive)
		{
			// Idle fires many times while a dialog is open; seen keeps each form from being driven
			// twice.
			List<Form> seen = new List<Form>();
			// Only the first exception from drive is kept and rethrown after call returns, so a
			// failure never escapes from inside the dialog's message loop; ExceptionDispatchInfo
			// keeps its original stack trace.
			Exception failure = null;
			EventHandler idle = delegate
			{
				// A snapshot, because closing a form removes it from OpenForms while the loop
				// runs.
				foreach (Form form in System.Windows.Forms.Application.OpenForms.Cast<Form>().ToArray())
					if (form.Visible && !seen.Contains(form))
					{
						seen.Add(form);
						try { drive(form); }
						catch (Exception ex) { failure = failure ?? ex; }
						// Closing a form that drive left open lets ShowDialog return, so call can
						// finish.
						if (form.Visible)
							form.Close();
					}
			};
			System.Windows.Forms.Application.Idle += idle;
			// The handler is removed even when call throws, so it cannot drive forms in a later
			// test.
			try { call(); }
			finally { System.Windows.Forms.Application.Idle -= idle; }
			if (failure != null)
				ExceptionDispatchInfo.Capture(failure).Throw();
			return seen.Count;
		}

		static T Find<T>(Form form, string name) where T : Control
		{
			// Searches nested controls too; a name that is not found throws
			// IndexOutOfRangeException.
			return (T)form.Controls.Find(name, true)[0];
		}

		static void Click(Form form, string button)
		{
			Find<Button>(form, button).PerformClick();
		}

		static string[] Items(Form form)
		{
			return Find<ListBox>(form, "lstSPs").Items.Cast<object>().Select(item => item.ToString()).ToArray();
		}

		[Fact]
		public void AnInteractiveGroup2RunUsesTheChosenNamespaceAndTheIgnoredFlag()
		{
			// The whole Sample folder is copied because the run writes its output there and the
			// test reads the saved Sample.xml back from the same folder.
			string folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(folder);
			foreach (string file in Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample")))
				File.Copy(file, Path.Combine(folder, Path.GetFileName(file)));
			int exitCode = -1;
			List<string> dialogs = new List<string>();
			WithDialogs(() => exitCode = OlymarsUtility.BatchMode.Run(Path.Combine(folder, "Group2.batch.xml"), false), form =>
			{
				dialogs.Add(form.Name);
				if (form is frmNamespacesChooser)
				{
					Find<TextBox>(form, "txtDataClasses").Text = "Shop.Data";
					Click(form, "cmdOK");
				}
				else
				{
					Assert.Equal(new[] { "MonthlyReport (Invalid object name 'dbo.Sales2003'.)" }, Items(form));
					Click(form, "cmdSelectAll");
					Click(form, "cmdDoTheJob");
					Click(form, "cmdDone");
				}
			});
			// The chooser must come first and the error dialog second; any other dialog or order
			// fails here.
			Assert.Equal(new[] { "frmNamespacesChooser", "frmManageSPsInError" }, dialogs);
			Assert.Equal(0, exitCode);
			Assert.Contains("namespace Shop.Data.Parameters {", File.ReadAllText(Path.Combine(folder, "output", "Group2", "DataClasses", "CS", "MonthlyReport.cs")));
			Database saved = new Database(Path.Combine(folder, "Sample.xml"));
			Assert.Equal("Shop.Data", saved.ExtendedProperties["Olymars/DataClassesNamespaceName"].Value);
			// Selecting MonthlyReport and doing the job stores its ignore flag, and the run still
			// exits with 0.
			Assert.Equal("True", saved.StoredProcedures["MonthlyReport"].ExtendedProperties["Olymars/IgnoreErrorState"].Value);
			Directory.Delete(folder, true);
		}

		[Fact]
		public void TheChooserWaitsForAllSevenNamesAndShowsOnce()
		{
			Database database = Sample();
			string name = null;
			int dialogs = WithDialogs(() => name = CommonClass.GetNamespaceName(database, Interactive, "Olymars/WebNamespaceName"), form =>
			{
				string[] boxes = { "txtDataClasses", "txtAbstracts", "txtSqlDataAdapters", "txtWindows", "txtWeb", "txtBusinessComponents", "txtXmlWebService" };
				Assert.Equal(new[] { "Sales.DataClasses", "Sales.AbstractClasses", "Sales.SqlDataAdapters", "Sales.Windows", "Sales.Web", "Sales.BusinessComponents", "Sales.WebServices" },
					boxes.Select(box => Find<TextBox>(form, box).Text));
				Button ok = Find<Button>(form, "cmdOK");
				// A blank name, even a single space, disables OK; a non-blank one enables it
				// again.
				Find<TextBox>(form, "txtWeb").Text = " ";
				Assert.False(ok.Enabled);
				Find<TextBox>(form, "txtWeb").Text = "Shop.Web";
				Assert.True(ok.Enabled);
				ok.PerformClick();
			});
			Assert.Equal(1, dialogs);
			Assert.Equal("Shop.Web", name);
			// A name that was not asked for is stored too, so one dialog fills all seven.
			Assert.Equal("Sales.WebServices", database.ExtendedProperties["Olymars/XmlWebServicesNamespaceName"].Value);
			// With the names now stored, a second call shows no dialog and returns the stored
			// value.
			Assert.Equal(0, WithDialogs(() => name = CommonClass.GetNamespaceName(database, Interactive, "Olymars/AbstractsNamespaceName"), form => { }));
			Assert.Equal("Sales.AbstractClasses", name);
		}

		[Fact]
		public void OnlyTheSelectedProceduresAreFlaggedAndANotIgnoredOneFails()
		{
			// MonthlyReport is already in error in the sample; GetCustomersXml is added, so the
			// list starts with two.
			Database database = Sample("GetCustomersXml");
			StoredProcedure report = database.StoredProcedures["MonthlyReport"];
			bool ok = true;
			WithDialogs(() => ok = CommonClass.IsStoredProcedureOK(database, Interactive, report), form =>
			{
				ListBox list = Find<ListBox>(form, "lstSPs");
				Assert.Equal(2, list.Items.Count);
				Click(form, "cmdSelectAll");
				Assert.Equal(2, list.SelectedItems.Count);
				Click(form, "cmdUnselectAll");
				Assert.Empty(list.SelectedItems);
				list.SetSelected(1, true);
				Click(form, "cmdReverse");
				Assert.Equal(new[] { 0 }, list.SelectedIndices.Cast<int>());
				// Index 0 was GetCustomersXml: after the job the default view keeps only the
				// unflagged MonthlyReport, and the second view lists the flagged one.
				Click(form, "cmdDoTheJob");
				Assert.Equal(new[] { "MonthlyReport (Invalid object name 'dbo.Sales2003'.)" }, Items(form));
				Find<RadioButton>(form, "optView2").Checked = true;
				Assert.Equal(new[] { "GetCustomersXml (Error in GetCustomersXml)" }, Items(form));
				Click(form, "cmdDone");
			});
			// MonthlyReport was left unflagged, so the check on it fails and its flag is stored as
			// False.
			Assert.False(ok);
			Assert.Equal("False", report.ExtendedProperties["Olymars/IgnoreErrorState"].Value);
			Assert.Equal("True", database.StoredProcedures["GetCustomersXml"].ExtendedProperties["Olymars/IgnoreErrorState"].Value);
		}
	}
}
