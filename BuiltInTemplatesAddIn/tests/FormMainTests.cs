/*
 * Drives the add-in's main form through its controls and checks that the edits reach the database
 * description. Open hooks Shown so the test body runs on the live form and then closes it, and the
 * failure check after LoadAddIn only works if LoadAddIn returns after the form has shown and
 * closed. The test edits a temporary copy of the sample, checks the in-memory objects, saves,
 * reloads the file and checks that the controls show the same values.
 */
using System;
using System.IO;
using System.Linq;
using System.Runtime.ExceptionServices;
using System.Windows.Forms;
using BuiltIn_Templates_AddIn;
using Olymars.SqlDbScan;
using Xunit;
using Database = Olymars.SqlDbScan.Application;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace BuiltInTemplatesAddIn.Tests
{
	public class FormMainTests
	{
		/// <summary>Opens the add-in as the host does; once the form shows, runs work on it and closes it.</summary>
		static void Open(Database database, Action<FormMain> work)
		{
			FormMain form = new FormMain();
			Exception failure = null;
			form.Shown += delegate
			{
				// Catching here still lets the form close, and keeps the failure so the test
				// thread can rethrow it.
				try { work(form); }
				catch (Exception ex) { failure = ex; }
				form.Close();
			};
			form.LoadAddIn(null, database);
			// ExceptionDispatchInfo rethrows the caught exception with its original stack trace,
			// so the failing assertion is reported as it was first thrown.
			if (failure != null)
				ExceptionDispatchInfo.Capture(failure).Throw();
		}

		static T Find<T>(Form form, string name) where T : Control
		{
			// Searches nested controls too: a missing name fails on the [0] index, and a control
			// of another type fails on the cast.
			return (T)form.Controls.Find(name, true)[0];
		}

		static string[] Texts(System.Collections.IList items)
		{
			return items.Cast<object>().Select(item => item.ToString()).ToArray();
		}

		static bool[] Checks(CheckedListBox list)
		{
			return Enumerable.Range(0, list.Items.Count).Select(list.GetItemChecked).ToArray();
		}

		[Fact]
		public void EditsAreWrittenAtOnceAndShowAgainWhenReopened()
		{
			// Works on a unique copy because Save writes back to the file, which would otherwise
			// change the sample for later runs.
			string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".xml");
			File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample", "Sample.xml"), path);
			Database database = new Database(path);
			Open(database, form =>
			{
				ComboBox tables = Find<ComboBox>(form, "comboBoxTables");
				Assert.Equal(new[] { "Regions", "Customers", "Orders", "OrderLines", "AuditLog" }, Texts(tables.Items));
				tables.SelectedIndex = 1;
				CheckedListBox columns = Find<CheckedListBox>(form, "checkedListBoxColumns");
				// Customers has four columns: the first starts unchecked and the other three
				// checked.
				Assert.Equal(new[] { false, true, true, true }, Checks(columns));
				Find<TextBox>(form, "textBoxTableDescription").Text = "Our customers";
				columns.SelectedIndex = 2;
				Find<TextBox>(form, "textBoxColumnLabel").Text = "Phone number";
				// The column at index 2 is Phone, as the checks below show, and unchecking it must
				// store DisplayInForm as the string False.
				columns.SetItemChecked(2, false);
				tables.SelectedIndex = 2;

				ComboBox procedures = Find<ComboBox>(form, "comboBoxStoredProcedures");
				Assert.Equal(new[] { "GetCustomerOrders", "GetCustomersXml", "GetCustomerTotals", "MonthlyReport" }, Texts(procedures.Items));
				procedures.SelectedIndex = 2;
				// @RETURN_VALUE is not expected here, although the scanner lists it first among a
				// procedure's parameters.
				Assert.Equal(new[] { "@OrderCount", "@TotalAmount" }, Texts(Find<ListBox>(form, "listBoxParameters").Items));
				Find<TextBox>(form, "textBoxStoredProcedureDescription").Text = "Totals of one customer";
			});

			// These checks run before Save, so the edits must already be on the objects the form
			// was given.
			Table customers = database.Tables["Customers"];
			Assert.Equal("Our customers", customers.ExtendedProperties["Olymars/Description"].Value);
			Assert.Equal("Phone number", customers.Columns["Phone"].ExtendedProperties["Olymars/ColumnLabel"].Value);
			Assert.Equal("False", customers.Columns["Phone"].ExtendedProperties["Olymars/DisplayInForm"].Value);
			Assert.Equal("Totals of one customer", database.StoredProcedures["GetCustomerTotals"].ExtendedProperties["Olymars/Description"].Value);
			database.Save();

			// A fresh Database read from the same path, so these values can only come from the
			// saved file.
			Open(new Database(path), form =>
			{
				Find<ComboBox>(form, "comboBoxTables").SelectedIndex = 1;
				Assert.Equal("Our customers", Find<TextBox>(form, "textBoxTableDescription").Text);
				CheckedListBox columns = Find<CheckedListBox>(form, "checkedListBoxColumns");
				Assert.Equal(new[] { false, true, false, true }, Checks(columns));
				columns.SelectedIndex = 2;
				Assert.Equal("Phone number", Find<TextBox>(form, "textBoxColumnLabel").Text);
				Find<ComboBox>(form, "comboBoxStoredProcedures").SelectedIndex = 2;
				Assert.Equal("Totals of one customer", Find<TextBox>(form, "textBoxStoredProcedureDescription").Text);
			});
			File.Delete(path);
		}
	}
}
