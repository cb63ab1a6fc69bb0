/*
 * Edits Olymars extended properties of a scanned database's tables, columns, stored procedures and
 * parameters in a two-tab modal dialog. LoadAddIn keeps the Application it is given, fills the
 * table and procedure drop-downs and calls the selection handlers by hand to load the first
 * entries. Each selection handler clears and refills its boxes from
 * CommonClass.GetExtendedProperty while doNotTouch is set. Each TextChanged or ItemCheck handler,
 * when the flag is clear, writes the edit straight back with CommonClass.SetExtendedProperty to
 * whatever is selected. Any code that changes a control must therefore set the flag first, or
 * loading would save text to the wrong object.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.IO.IsolatedStorage;
using Microsoft.Win32;
using Olymars.SqlDbScan;
using Olymars;

namespace BuiltIn_Templates_AddIn
{
	/// <summary>
	/// The host sees it through IOlymarsAddIn: DisplayName for its name and LoadAddIn to run it.
	/// </summary>
	public class FormMain : System.Windows.Forms.Form, IOlymarsAddIn
	{
		private System.Windows.Forms.TabControl tabControl;
		private System.Windows.Forms.TabPage tabPageTables;
		private System.Windows.Forms.TabPage tabPageStoredProcedures;
		/// <summary>
		/// Items are the Table objects themselves, so handlers read SelectedItem back with as
		/// Table; the text shown comes from each object's ToString.
		/// </summary>
		private System.Windows.Forms.ComboBox comboBoxTables;
		private System.Windows.Forms.Label label1;
		/// <summary>
		/// Holds the selected table's Column objects; the checks mirror each column's
		/// Olymars_DisplayInForm value.
		/// </summary>
		private System.Windows.Forms.CheckedListBox checkedListBoxColumns;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.TextBox textBoxTableDescription;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.TextBox textBoxColumnLabel;
		private System.Windows.Forms.TextBox textBoxColumnDescription;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.TextBox textBoxStoredProcedureDescription;
		/// <summary>
		/// Holds StoredProcedure objects, limited by LoadAddIn to those with no related table.
		/// </summary>
		private System.Windows.Forms.ComboBox comboBoxStoredProcedures;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.ListBox listBoxParameters;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.TextBox textBoxStoredProcedureReturnValue;
		private System.Windows.Forms.TextBox textBoxParameterDescription;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Null until LoadAddIn runs; the procedure and parameter reads pass it to
		/// CommonClass.GetExtendedProperty.
		/// </summary>
		Olymars.SqlDbScan.Application application = null;

		/// <summary>
		/// Guards against re-entry. While set, every handler returns at once, so text and checks
		/// filled in by code are not written back as extended properties.
		/// </summary>
		bool doNotTouch = false;

		/// <summary>
		/// InitializeComponent only builds and wires the controls; nothing is loaded until
		/// LoadAddIn runs.
		/// </summary>
		public FormMain()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Only the designer's components are disposed here, and only when disposing is true.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.tabControl = new System.Windows.Forms.TabControl();
			this.tabPageTables = new System.Windows.Forms.TabPage();
			this.label5 = new System.Windows.Forms.Label();
			this.textBoxColumnLabel = new System.Windows.Forms.TextBox();
			this.label4 = new System.Windows.Forms.Label();
			this.textBoxColumnDescription = new System.Windows.Forms.TextBox();
			this.label3 = new System.Windows.Forms.Label();
			this.textBoxTableDescription = new System.Windows.Forms.TextBox();
			this.label2 = new System.Windows.Forms.Label();
			this.checkedListBoxColumns = new System.Windows.Forms.CheckedListBox();
			this.label1 = new System.Windows.Forms.Label();
			this.comboBoxTables = new System.Windows.Forms.ComboBox();
			this.tabPageStoredProcedures = new System.Windows.Forms.TabPage();
			this.label10 = new System.Windows.Forms.Label();
			this.label9 = new System.Windows.Forms.Label();
			this.textBoxParameterDescription = new System.Windows.Forms.TextBox();
			this.listBoxParameters = new System.Windows.Forms.ListBox();
			this.label8 = new System.Windows.Forms.Label();
			this.textBoxStoredProcedureReturnValue = new System.Windows.Forms.TextBox();
			this.label6 = new System.Windows.Forms.Label();
			this.textBoxStoredProcedureDescription = new System.Windows.Forms.TextBox();
			this.label7 = new System.Windows.Forms.Label();
			this.comboBoxStoredProcedures = new System.Windows.Forms.ComboBox();
			this.tabControl.SuspendLayout();
			this.tabPageTables.SuspendLayout();
			this.tabPageStoredProcedures.SuspendLayout();
			this.SuspendLayout();
			// 
			// tabControl
			// 
			this.tabControl.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.tabPageTables,
																					 this.tabPageStoredProcedures});
			this.tabControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tabControl.Location = new System.Drawing.Point(0, 0);
			this.tabControl.Name = "tabControl";
			this.tabControl.SelectedIndex = 0;
			this.tabControl.Size = new System.Drawing.Size(784, 421);
			this.tabControl.TabIndex = 0;
			// 
			// tabPageTables
			// 
			this.tabPageTables.Controls.AddRange(new System.Windows.Forms.Control[] {
																						this.label5,
																						this.textBoxColumnLabel,
																						this.label4,
																						this.textBoxColumnDescription,
																						this.label3,
																						this.textBoxTableDescription,
																						this.label2,
																						this.checkedListBoxColumns,
																						this.label1,
																						this.comboBoxTables});
			this.tabPageTables.Location = new System.Drawing.Point(4, 29);
			this.tabPageTables.Name = "tabPageTables";
			this.tabPageTables.Size = new System.Drawing.Size(776, 388);
			this.tabPageTables.TabIndex = 0;
			this.tabPageTables.Text = "Tables";
			// 
			// label5
			// 
			this.label5.AutoSize = true;
			this.label5.Location = new System.Drawing.Point(320, 176);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(111, 22);
			this.label5.TabIndex = 6;
			this.label5.Text = "Label on form:";
			// 
			// textBoxColumnLabel
			// 
			this.textBoxColumnLabel.Location = new System.Drawing.Point(320, 200);
			this.textBoxColumnLabel.Name = "textBoxColumnLabel";
			this.textBoxColumnLabel.Size = new System.Drawing.Size(432, 26);
			this.textBoxColumnLabel.TabIndex = 7;
			this.textBoxColumnLabel.Text = "";
			this.textBoxColumnLabel.TextChanged += new System.EventHandler(this.textBoxColumnLabel_TextChanged);
			// 
			// label4
			// 
			this.label4.AutoSize = true;
			this.label4.Location = new System.Drawing.Point(320, 240);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(152, 22);
			this.label4.TabIndex = 8;
			this.label4.Text = "Column description:";
			// 
			// textBoxColumnDescription
			// 
			this.textBoxColumnDescription.Location = new System.Drawing.Point(320, 264);
			this.textBoxColumnDescription.Multiline = true;
			this.textBoxColumnDescription.Name = "textBoxColumnDescription";
			this.textBoxColumnDescription.Size = new System.Drawing.Size(432, 96);
			this.textBoxColumnDescription.TabIndex = 9;
			this.textBoxColumnDescription.Text = "";
			this.textBoxColumnDescription.TextChanged += new System.EventHandler(this.textBoxColumnDescription_TextChanged);
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.Location = new System.Drawing.Point(320, 24);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(136, 22);
			this.label3.TabIndex = 2;
			this.label3.Text = "Table description:";
			// 
			// textBoxTableDescription
			// 
			this.textBoxTableDescription.Location = new System.Drawing.Point(320, 48);
			this.textBoxTableDescription.Multiline = true;
			this.textBoxTableDescription.Name = "textBoxTableDescription";
			this.textBoxTableDescription.Size = new System.Drawing.Size(432, 96);
			this.textBoxTableDescription.TabIndex = 3;
			this.textBoxTableDescription.Text = "";
			this.textBoxTableDescription.TextChanged += new System.EventHandler(this.textBoxTableDescription_TextChanged);
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.Location = new System.Drawing.Point(16, 176);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(251, 22);
			this.label2.TabIndex = 4;
			this.label2.Text = "Columns to be displayed on form:";
			// 
			// checkedListBoxColumns
			// 
			this.checkedListBoxColumns.Location = new System.Drawing.Point(16, 200);
			this.checkedListBoxColumns.Name = "checkedListBoxColumns";
			this.checkedListBoxColumns.Size = new System.Drawing.Size(264, 151);
			this.checkedListBoxColumns.TabIndex = 5;
			this.checkedListBoxColumns.SelectedIndexChanged += new System.EventHandler(this.checkedListBoxColumns_SelectedIndexChanged);
			this.checkedListBoxColumns.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(this.checkedListBoxColumns_ItemCheck);
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(16, 24);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(60, 22);
			this.label1.TabIndex = 0;
			this.label1.Text = "Tables:";
			// 
			// comboBoxTables
			// 
			this.comboBoxTables.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBoxTables.Location = new System.Drawing.Point(16, 48);
			this.comboBoxTables.Name = "comboBoxTables";
			this.comboBoxTables.Size = new System.Drawing.Size(272, 28);
			this.comboBoxTables.TabIndex = 1;
			this.comboBoxTables.SelectedIndexChanged += new System.EventHandler(this.comboBoxTables_SelectedIndexChanged);
			// 
			// tabPageStoredProcedures
			// 
			this.tabPageStoredProcedures.Controls.AddRange(new System.Windows.Forms.Control[] {
																								  this.label10,
																								  this.label9,
																								  this.textBoxParameterDescription,
																								  this.listBoxParameters,
																								  this.label8,
																								  this.textBoxStoredProcedureReturnValue,
																								  this.label6,
																								  this.textBoxStoredProcedureDescription,
																								  this.label7,
																								  this.comboBoxStoredProcedures});
			this.tabPageStoredProcedures.Location = new System.Drawing.Point(4, 29);
			this.tabPageStoredProcedures.Name = "tabPageStoredProcedures";
			this.tabPageStoredProcedures.Size = new System.Drawing.Size(776, 388);
			this.tabPageStoredProcedures.TabIndex = 1;
			this.tabPageStoredProcedures.Text = "Stored procedures";
			// 
			// label10
			// 
			this.label10.AutoSize = true;
			this.label10.Location = new System.Drawing.Point(16, 240);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(96, 22);
			this.label10.TabIndex = 6;
			this.label10.Text = "Parameters:";
			// 
			// label9
			// 
			this.label9.AutoSize = true;
			this.label9.Location = new System.Drawing.Point(392, 240);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(172, 22);
			this.label9.TabIndex = 8;
			this.label9.Text = "Parameter description:";
			// 
			// textBoxParameterDescription
			// 
			this.textBoxParameterDescription.Location = new System.Drawing.Point(392, 264);
			this.textBoxParameterDescription.Multiline = true;
			this.textBoxParameterDescription.Name = "textBoxParameterDescription";
			this.textBoxParameterDescription.Size = new System.Drawing.Size(360, 88);
			this.textBoxParameterDescription.TabIndex = 9;
			this.textBoxParameterDescription.Text = "";
			this.textBoxParameterDescription.TextChanged += new System.EventHandler(this.textBoxParameterDescription_TextChanged);
			// 
			// listBoxParameters
			// 
			this.listBoxParameters.ItemHeight = 20;
			this.listBoxParameters.Location = new System.Drawing.Point(16, 264);
			this.listBoxParameters.Name = "listBoxParameters";
			this.listBoxParameters.Size = new System.Drawing.Size(360, 84);
			this.listBoxParameters.TabIndex = 7;
			this.listBoxParameters.SelectedIndexChanged += new System.EventHandler(this.listBoxParameters_SelectedIndexChanged);
			// 
			// label8
			// 
			this.label8.AutoSize = true;
			this.label8.Location = new System.Drawing.Point(392, 88);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(188, 22);
			this.label8.TabIndex = 4;
			this.label8.Text = "Return value description:";
			// 
			// textBoxStoredProcedureReturnValue
			// 
			this.textBoxStoredProcedureReturnValue.Location = new System.Drawing.Point(392, 112);
			this.textBoxStoredProcedureReturnValue.Multiline = true;
			this.textBoxStoredProcedureReturnValue.Name = "textBoxStoredProcedureReturnValue";
			this.textBoxStoredProcedureReturnValue.Size = new System.Drawing.Size(360, 96);
			this.textBoxStoredProcedureReturnValue.TabIndex = 5;
			this.textBoxStoredProcedureReturnValue.Text = "";
			this.textBoxStoredProcedureReturnValue.TextChanged += new System.EventHandler(this.textBoxStoredProcedureReturnValue_TextChanged);
			// 
			// label6
			// 
			this.label6.AutoSize = true;
			this.label6.Location = new System.Drawing.Point(16, 88);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(93, 22);
			this.label6.TabIndex = 2;
			this.label6.Text = "Description:";
			// 
			// textBoxStoredProcedureDescription
			// 
			this.textBoxStoredProcedureDescription.Location = new System.Drawing.Point(16, 112);
			this.textBoxStoredProcedureDescription.Multiline = true;
			this.textBoxStoredProcedureDescription.Name = "textBoxStoredProcedureDescription";
			this.textBoxStoredProcedureDescription.Size = new System.Drawing.Size(360, 96);
			this.textBoxStoredProcedureDescription.TabIndex = 3;
			this.textBoxStoredProcedureDescription.Text = "";
			this.textBoxStoredProcedureDescription.TextChanged += new System.EventHandler(this.textBoxStoredProcedureDescription_TextChanged);
			// 
			// label7
			// 
			this.label7.AutoSize = true;
			this.label7.Location = new System.Drawing.Point(16, 24);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(146, 22);
			this.label7.TabIndex = 0;
			this.label7.Text = "Stored procedures:";
			// 
			// comboBoxStoredProcedures
			// 
			this.comboBoxStoredProcedures.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBoxStoredProcedures.Location = new System.Drawing.Point(16, 48);
			this.comboBoxStoredProcedures.Name = "comboBoxStoredProcedures";
			this.comboBoxStoredProcedures.Size = new System.Drawing.Size(736, 28);
			this.comboBoxStoredProcedures.TabIndex = 1;
			this.comboBoxStoredProcedures.SelectedIndexChanged += new System.EventHandler(this.comboBoxStoredProcedures_SelectedIndexChanged);
			// 
			// FormMain
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(8, 19);
			this.ClientSize = new System.Drawing.Size(784, 421);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.tabControl});
			this.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "FormMain";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "OlyMars Built-In Templates AddIn";
			this.tabControl.ResumeLayout(false);
			this.tabPageTables.ResumeLayout(false);
			this.tabPageStoredProcedures.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		#region Olymars.IOlymarsAddIn Members

		/// <summary>
		/// Fills both lists, loads the first entries and then shows the dialog modally. The call
		/// returns only after the dialog closes.
		/// </summary>
		public void LoadAddIn(System.Windows.Forms.IWin32Window owner, Olymars.SqlDbScan.Application application)
		{
			this.application = application;
			// Kept set while the lists fill, so selecting index 0 below does not run the handlers
			// before both lists are complete.
			doNotTouch = true;
			foreach (Table table in (ArrayList)application.Tables)
				comboBoxTables.Items.Add(table);
			// Checked because setting SelectedIndex to 0 on an empty list throws
			// ArgumentOutOfRangeException.
			if (comboBoxTables.Items.Count > 0)
				comboBoxTables.SelectedIndex = 0;
			foreach (StoredProcedure storedProcedure in (ArrayList)application.StoredProcedures)
			{
				BuiltInGroupsExtension.CommonClass.SqlObjectType sqlObjectType = default(BuiltInGroupsExtension.CommonClass.SqlObjectType);
				// Only stored procedures with no related table are listed. Procedures that have
				// one are left out of this tab.
				Table relatedTable = BuiltInGroupsExtension.CommonClass.FindRelatedTable(application, storedProcedure, ref sqlObjectType);
				if (relatedTable == null)
					comboBoxStoredProcedures.Items.Add(storedProcedure);
			}
			if (comboBoxStoredProcedures.Items.Count > 0)
				comboBoxStoredProcedures.SelectedIndex = 0;
			// The flag has to be cleared before the handlers are called by hand; otherwise they
			// would return without loading anything.
			doNotTouch = false;
			// Null sender and args do no harm: the handlers only pass them on.
			comboBoxTables_SelectedIndexChanged(null, null);
			comboBoxStoredProcedures_SelectedIndexChanged(null, null);
			this.Cursor = Cursors.Default;
			// owner becomes the dialog's owner, and CenterParent places the form over it.
			this.ShowDialog(owner);
		}

		#endregion

		/// <summary>
		/// Loads the selected table's description and column visibility, then refreshes the column
		/// fields.
		/// </summary>
		private void comboBoxTables_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if (doNotTouch)
				return;
			doNotTouch = true;
			Table table = comboBoxTables.SelectedItem as Table;
			// These are cleared while the flag is set, so the empty text is not saved to the table
			// or column that was shown before.
			textBoxTableDescription.Text = String.Empty;
			textBoxColumnLabel.Text = String.Empty;
			textBoxColumnDescription.Text = String.Empty;
			// With no table, the boxes stay empty and the flag is simply cleared.
			if (table == null)
				doNotTouch = false;
			else
			{
				textBoxTableDescription.Text = BuiltInGroupsExtension.CommonClass.GetExtendedProperty(table, BuiltInGroupsExtension.CommonClass.ExtendedPropertyEnum.Olymars_Description, String.Empty, true);
				// Rebuilt under the flag, so the SelectedIndexChanged and ItemCheck events raised
				// while filling and checking return early instead of saving.
				checkedListBoxColumns.Items.Clear();
				foreach (Column column in (ArrayList)table.Columns)
					checkedListBoxColumns.Items.Add(column);
				for (int index = 0; index < checkedListBoxColumns.Items.Count; index++)
				{
					Column column = checkedListBoxColumns.Items[index] as Column;
					// A column with no Olymars/DisplayInForm property gets CommonClass's default
					// ("False" for an identity or rowguid key, else "True"). Only the exact string
					// "True" counts as checked.
					checkedListBoxColumns.SetItemChecked(index, BuiltInGroupsExtension.CommonClass.GetExtendedProperty(column, BuiltInGroupsExtension.CommonClass.ExtendedPropertyEnum.Olymars_DisplayInForm, "True", true) == "True");
				}
				// Cleared first, because the column handler returns early while the flag is set.
				doNotTouch = false;
				checkedListBoxColumns_SelectedIndexChanged(sender, e);
			}
		}

		/// <summary>
		/// Shows the label and description of the selected column. With no selection, both boxes
		/// stay empty.
		/// </summary>
		private void checkedListBoxColumns_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if (doNotTouch)
				return;
			doNotTouch = true;
			// Cleared under the flag so the empty text is not saved to the column now selected.
			textBoxColumnLabel.Text = String.Empty;
			textBoxColumnDescription.Text = String.Empty;
			Column column = checkedListBoxColumns.SelectedItem as Column;
			if (column == null)
				doNotTouch = false;
			else
			{
				// A column with no label or description gets the empty default passed here.
				textBoxColumnLabel.Text = BuiltInGroupsExtension.CommonClass.GetExtendedProperty(column, BuiltInGroupsExtension.CommonClass.ExtendedPropertyEnum.Olymars_ColumnLabel, String.Empty, true);
				textBoxColumnDescription.Text = BuiltInGroupsExtension.CommonClass.GetExtendedProperty(column, BuiltInGroupsExtension.CommonClass.ExtendedPropertyEnum.Olymars_Description, String.Empty, true);
				doNotTouch = false;
			}
		}

		/// <summary>
		/// ItemCheck fires before the checked state changes, so the new value comes from
		/// e.NewValue, not from the list.
		/// </summary>
		private void checkedListBoxColumns_ItemCheck(object sender, System.Windows.Forms.ItemCheckEventArgs e)
		{
			if (doNotTouch)
				return;
			doNotTouch = true;
			// The property goes to the selected column, as in the other column handlers.
			Column column = checkedListBoxColumns.SelectedItem as Column;
			if (column == null)
				doNotTouch = false;
			else
			{
				// Checked maps to True and any other new state to False, the same two strings the
				// load step compares against.
				BuiltInGroupsExtension.CommonClass.SetExtendedProperty(column, BuiltInGroupsExtension.CommonClass.ExtendedPropertyEnum.Olymars_DisplayInForm, e.NewValue == CheckState.Checked? "True" : "False", true);
				doNotTouch = false;
			}
		}

		/// <summary>
		/// Saves on every keystroke. Nothing is saved when no table is selected.
		/// </summary>
		private void textBoxTableDescription_TextChanged(object sender, System.EventArgs e)
		{
			if (doNotTouch)
				return;
			// The text goes to the table selected at the moment of typing; because selection
			// handlers refill this box only under the flag, a reload never writes it back.
			Table table = comboBoxTables.SelectedItem as Table;
			if (table == null)
				return;
			BuiltInGroupsExtension.CommonClass.SetExtendedProperty(table, BuiltInGroupsExtension.CommonClass.ExtendedPropertyEnum.Olymars_Description, textBoxTableDescription.Text, true);
		}

		/// <summary>
		/// Saves the form label of the selected column on every keystroke. Nothing is saved when no
		/// column is selected.
		/// </summary>
		private void textBoxColumnLabel_TextChanged(object sender, System.EventArgs e)
		{
			if (doNotTouch)
				return;
			Column column = checkedListBoxColumns.SelectedItem as Column;
			if (column == null)
				return;
			BuiltInGroupsExtension.CommonClass.SetExtendedProperty(column, BuiltInGroupsExtension.CommonClass.ExtendedPropertyEnum.Olymars_ColumnLabel, textBoxColumnLabel.Text, true);
		}

		/// <summary>
		/// Same pattern as the label box, writing Olymars_Description of the selected column on
		/// every keystroke.
		/// </summary>
		private void textBoxColumnDescription_TextChanged(object sender, System.EventArgs e)
		{
			if (doNotTouch)
				return;
			Column column = checkedListBoxColumns.SelectedItem as Column;
			if (column == null)
				return;
			BuiltInGroupsExtension.CommonClass.SetExtendedProperty(column, BuiltInGroupsExtension.CommonClass.ExtendedPropertyEnum.Olymars_Description, textBoxColumnDescription.Text, true);
		}

		/// <summary>
		/// Resets every stored procedure field under the flag, then loads the selected procedure's
		/// description, return value note and parameters.
		/// </summary>
		private void comboBoxStoredProcedures_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if (doNotTouch)
				return;
			doNotTouch = true;
			StoredProcedure storedProcedure = comboBoxStoredProcedures.SelectedItem as StoredProcedure;
			textBoxStoredProcedureDescription.Text = String.Empty;
			textBoxStoredProcedureReturnValue.Text = String.Empty;
			textBoxParameterDescription.Text = String.Empty;
			// Clearing the parameter list under the flag keeps its SelectedIndexChanged handler
			// from running mid-reset.
			listBoxParameters.Items.Clear();
			if (storedProcedure == null)
				doNotTouch = false;
			else
			{
				// Unlike the table and column reads, procedure and parameter reads also take the
				// application.
				textBoxStoredProcedureDescription.Text = BuiltInGroupsExtension.CommonClass.GetExtendedProperty(application, storedProcedure, BuiltInGroupsExtension.CommonClass.ExtendedPropertyEnum.Olymars_Description, String.Empty, true);
				textBoxStoredProcedureReturnValue.Text = BuiltInGroupsExtension.CommonClass.GetExtendedProperty(application, storedProcedure, BuiltInGroupsExtension.CommonClass.ExtendedPropertyEnum.Olymars_ReturnCodeValues, String.Empty, true);
				// Only output parameters are listed: neither Input ones nor the return value, which
				// has its own box and no extended properties.
				foreach (Parameter parameter in (ArrayList)storedProcedure.Parameters)
					if (parameter.Direction != Olymars.SqlDbScan.ParameterDirection.Input && parameter.Direction != Olymars.SqlDbScan.ParameterDirection.ReturnValue)
						listBoxParameters.Items.Add(parameter);
				// The first listed parameter is preselected so its description shows at once.
				if (listBoxParameters.Items.Count > 0)
					listBoxParameters.SelectedIndex = 0;
				doNotTouch = false;
				// Called by hand because setting SelectedIndex above happened under the flag and
				// did not load the description.
				listBoxParameters_SelectedIndexChanged(sender, e);
			}
		}

		/// <summary>
		/// Shows the description of the selected parameter. With no selection, the box stays empty.
		/// </summary>
		private void listBoxParameters_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if (doNotTouch)
				return;
			doNotTouch = true;
			textBoxParameterDescription.Text = String.Empty;
			Parameter parameter = listBoxParameters.SelectedItem as Parameter;
			if (parameter == null)
				doNotTouch = false;
			else
			{
				textBoxParameterDescription.Text = BuiltInGroupsExtension.CommonClass.GetExtendedProperty(application, parameter, BuiltInGroupsExtension.CommonClass.ExtendedPropertyEnum.Olymars_Description, String.Empty, true);
				doNotTouch = false;
			}
		}

		/// <summary>
		/// Saves the procedure description on every keystroke. Nothing is saved when no procedure
		/// is selected.
		/// </summary>
		private void textBoxStoredProcedureDescription_TextChanged(object sender, System.EventArgs e)
		{
			if (doNotTouch)
				return;
			StoredProcedure storedProcedure = comboBoxStoredProcedures.SelectedItem as StoredProcedure;
			if (storedProcedure == null)
				return;
			BuiltInGroupsExtension.CommonClass.SetExtendedProperty(storedProcedure, BuiltInGroupsExtension.CommonClass.ExtendedPropertyEnum.Olymars_Description, textBoxStoredProcedureDescription.Text, true);
		}

		/// <summary>
		/// Saves the return value note as Olymars_ReturnCodeValues of the selected procedure on
		/// every keystroke; nothing is saved with no procedure selected.
		/// </summary>
		private void textBoxStoredProcedureReturnValue_TextChanged(object sender, System.EventArgs e)
		{
			if (doNotTouch)
				return;
			StoredProcedure storedProcedure = comboBoxStoredProcedures.SelectedItem as StoredProcedure;
			if (storedProcedure == null)
				return;
			BuiltInGroupsExtension.CommonClass.SetExtendedProperty(storedProcedure, BuiltInGroupsExtension.CommonClass.ExtendedPropertyEnum.Olymars_ReturnCodeValues, textBoxStoredProcedureReturnValue.Text, true);
		}

		/// <summary>
		/// Saves the parameter description on every keystroke. Nothing is saved when no parameter
		/// is selected.
		/// </summary>
		private void textBoxParameterDescription_TextChanged(object sender, System.EventArgs e)
		{
			if (doNotTouch)
				return;
			// The description goes to the parameter selected in the list, which the procedure
			// handler rebuilds whenever the procedure changes.
			Parameter parameter = listBoxParameters.SelectedItem as Parameter;
			if (parameter == null)
				return;
			BuiltInGroupsExtension.CommonClass.SetExtendedProperty(parameter, BuiltInGroupsExtension.CommonClass.ExtendedPropertyEnum.Olymars_Description, textBoxParameterDescription.Text, true);
		}

		#region Olymars.IOlymarsAddIn Members


		/// <summary>
		/// Name the host shows for this add-in.
		/// </summary>
		public string DisplayName
		{
			// A fixed string; it does not depend on LoadAddIn having run.
			get
			{
				return "Built-In Templates";
			}
		}

		#endregion
	}
}
