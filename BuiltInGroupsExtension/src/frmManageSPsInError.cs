/*
 * Lists stored procedures that are in error state and lets the user toggle a per-procedure ignore
 * flag, held as a "True" or "False" string in an extended property. LoadThisForm must run first:
 * it stores the application and the property name in static fields that RefreshView and every
 * button handler read. RefreshView rebuilds the list from those fields, filtered by whichever
 * radio button is checked, and wraps each procedure in InternalStoredProcedure so the list shows
 * its name and error statement. cmdDoTheJob writes the opposite flag to the selected items and
 * refreshes, which moves them to the other view. The form has no control box, so the Close button
 * is the only way out.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Olymars.SqlDbScan;

namespace BuiltInGroupsExtension
{
	/// <summary>
	/// Summary description for frmManageSPsInError.
	/// </summary>
	public class frmManageSPsInError : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label labInfo;
		private System.Windows.Forms.Button cmdDone;
		private System.Windows.Forms.RadioButton optView1;
		private System.Windows.Forms.RadioButton optView2;
		private System.Windows.Forms.Button cmdSelectAll;
		private System.Windows.Forms.ListBox lstSPs;
		private System.Windows.Forms.Button cmdUnselectAll;
		private System.Windows.Forms.Button cmdReverse;
		private System.Windows.Forms.Button cmdDoTheJob;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Static, so every instance of this form shares the last application passed to
		/// LoadThisForm; it stays null until then, and RefreshView dereferences it.
		/// </summary>
		static Olymars.SqlDbScan.Application Application = null;
		/// <summary>
		/// Name of the extended property holding the ignore flag; shared like Application and set
		/// only by LoadThisForm.
		/// </summary>
		static string ExtendedPropertyName = string.Empty;

		public frmManageSPsInError()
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
			if( disposing )
			{
				if(components != null)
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
			this.labInfo = new System.Windows.Forms.Label();
			this.optView1 = new System.Windows.Forms.RadioButton();
			this.optView2 = new System.Windows.Forms.RadioButton();
			this.cmdDone = new System.Windows.Forms.Button();
			this.cmdSelectAll = new System.Windows.Forms.Button();
			this.lstSPs = new System.Windows.Forms.ListBox();
			this.cmdUnselectAll = new System.Windows.Forms.Button();
			this.cmdReverse = new System.Windows.Forms.Button();
			this.cmdDoTheJob = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// labInfo
			// 
			this.labInfo.Anchor = ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right);
			this.labInfo.Location = new System.Drawing.Point(16, 8);
			this.labInfo.Name = "labInfo";
			this.labInfo.Size = new System.Drawing.Size(768, 280);
			this.labInfo.TabIndex = 0;
			// 
			// optView1
			// 
			this.optView1.Checked = true;
			this.optView1.Location = new System.Drawing.Point(8, 296);
			this.optView1.Name = "optView1";
			this.optView1.Size = new System.Drawing.Size(152, 24);
			this.optView1.TabIndex = 1;
			this.optView1.TabStop = true;
			this.optView1.Text = "Show non ignored";
			this.optView1.CheckedChanged += new System.EventHandler(this.optView1_CheckedChanged);
			// 
			// optView2
			// 
			this.optView2.Location = new System.Drawing.Point(184, 296);
			this.optView2.Name = "optView2";
			this.optView2.Size = new System.Drawing.Size(120, 24);
			this.optView2.TabIndex = 2;
			this.optView2.Text = "Show ignored";
			this.optView2.CheckedChanged += new System.EventHandler(this.optView2_CheckedChanged);
			// 
			// cmdDone
			// 
			this.cmdDone.Location = new System.Drawing.Point(696, 528);
			this.cmdDone.Name = "cmdDone";
			this.cmdDone.Size = new System.Drawing.Size(88, 32);
			this.cmdDone.TabIndex = 5;
			this.cmdDone.Text = "Close";
			this.cmdDone.Click += new System.EventHandler(this.cmdDone_Click);
			// 
			// cmdSelectAll
			// 
			this.cmdSelectAll.Location = new System.Drawing.Point(8, 528);
			this.cmdSelectAll.Name = "cmdSelectAll";
			this.cmdSelectAll.Size = new System.Drawing.Size(80, 32);
			this.cmdSelectAll.TabIndex = 4;
			this.cmdSelectAll.Text = "Select all";
			this.cmdSelectAll.Click += new System.EventHandler(this.cmdSelectAll_Click);
			// 
			// lstSPs
			// 
			this.lstSPs.ItemHeight = 16;
			this.lstSPs.Location = new System.Drawing.Point(8, 336);
			this.lstSPs.Name = "lstSPs";
			this.lstSPs.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
			this.lstSPs.Size = new System.Drawing.Size(776, 180);
			this.lstSPs.TabIndex = 6;
			// 
			// cmdUnselectAll
			// 
			this.cmdUnselectAll.Location = new System.Drawing.Point(96, 528);
			this.cmdUnselectAll.Name = "cmdUnselectAll";
			this.cmdUnselectAll.Size = new System.Drawing.Size(96, 32);
			this.cmdUnselectAll.TabIndex = 7;
			this.cmdUnselectAll.Text = "Unselect all";
			this.cmdUnselectAll.Click += new System.EventHandler(this.cmdUnselectAll_Click);
			// 
			// cmdReverse
			// 
			this.cmdReverse.Location = new System.Drawing.Point(200, 528);
			this.cmdReverse.Name = "cmdReverse";
			this.cmdReverse.Size = new System.Drawing.Size(80, 32);
			this.cmdReverse.TabIndex = 8;
			this.cmdReverse.Text = "Reverse";
			this.cmdReverse.Click += new System.EventHandler(this.cmdReverse_Click);
			// 
			// cmdDoTheJob
			// 
			this.cmdDoTheJob.Location = new System.Drawing.Point(400, 528);
			this.cmdDoTheJob.Name = "cmdDoTheJob";
			this.cmdDoTheJob.Size = new System.Drawing.Size(176, 32);
			this.cmdDoTheJob.TabIndex = 9;
			this.cmdDoTheJob.Text = "Ignore selected SPs";
			this.cmdDoTheJob.Click += new System.EventHandler(this.cmdDoTheJob_Click);
			// 
			// frmManageSPsInError
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(7, 16);
			this.ClientSize = new System.Drawing.Size(794, 567);
			this.ControlBox = false;
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.cmdDoTheJob,
																		  this.cmdReverse,
																		  this.cmdUnselectAll,
																		  this.lstSPs,
																		  this.cmdSelectAll,
																		  this.cmdDone,
																		  this.optView2,
																		  this.optView1,
																		  this.labInfo});
			this.Font = new System.Drawing.Font("Verdana", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmManageSPsInError";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Stored Procedures State Errors management";
			this.ResumeLayout(false);

		}
		#endregion

		public void LoadThisForm(Olymars.SqlDbScan.Application application,
			string extendedPropertyName,
			string resultset,
			string xml)
		{
			Application = application;
			ExtendedPropertyName = extendedPropertyName;
			string l_value;
			
			foreach(StoredProcedure sp in Application.StoredProcedures)
				if (sp.IsInError)
				{
					// For every procedure in error, the three-argument indexer is called with
					// "False" for the flag property name, the resultset name and the xml name.
					// This happens before RefreshView reads the flag through the one-argument
					// indexer and uses its Value with no null check.
					l_value = sp.ExtendedProperties[ExtendedPropertyName, "False", true].Value.ToString();
					l_value = sp.ExtendedProperties[resultset, "False", true].Value.ToString();
					l_value = sp.ExtendedProperties[xml, "False", true].Value.ToString();
				}

			// optView1 is checked by default in the designer, so the first view lists the
			// procedures whose flag is "False".
			RefreshView();

			// Set the label text 
			labInfo.Text =
			"Some of your stored procedures are in error state." +
			Environment.NewLine + Environment.NewLine +
			"Explanation: I need to find out if your stored procedures retrieve data or not. In order to do this, I need to execute your stored procedures in a special mode. When I have tried that, I got execution errors on some of your stored procedures. This does not necessarily indicate that your stored procedures are buggy. If you want to ignore their error states, you can select them and click on the \"Ignore\" button. But be aware that if you ignore those stored procedures, I will consider them like stored procedures that does NOT return any data." +
			Environment.NewLine + Environment.NewLine +
			"This 'Ignore' flag is stored in the '" + ExtendedPropertyName + "' extended property of each of the faulty stored procedure." +
			Environment.NewLine + Environment.NewLine +
			"If you want to correct this problem, you must execute your faulty stored procedure this way to find out the problem:" +
			Environment.NewLine + Environment.NewLine +
			"\tset fmtonly on" + Environment.NewLine +
			"\texec YourSP Null, Null, Null... (as many time as your number of parameters)" + Environment.NewLine +
			"\tset fmtonly off";
		}

		private void RefreshView()
		{

			// Filtering is an exact, case-sensitive string match: optView1 shows flags equal to
			// "False" and optView2 those equal to "True", so a value such as "false" appears in
			// neither view.
			string filterStatement = string.Empty;

			// Clear our ListBox
			this.lstSPs.Items.Clear();

			// Set the value of FilterStatement depending the radio button checked
			if (this.optView1.Checked)
				filterStatement = "False";
			else
				filterStatement = "True";

			// Loop on our SoterProcedures collection
			foreach(Olymars.SqlDbScan.StoredProcedure localSP in Application.StoredProcedures)
				if (localSP.IsInError) // SP has to be in error
					if (localSP.ExtendedProperties[ExtendedPropertyName].Value.ToString() == filterStatement) // Apply the filter
						// Add the item
						lstSPs.Items.Add(new InternalStoredProcedure(localSP));
		}

		private void optView1_CheckedChanged(object sender, System.EventArgs e)
		{
			this.Cursor = Cursors.WaitCursor;
			RefreshView();
			// From the non-ignored view the action button sets flags to "True", so its caption
			// follows the view.
			this.cmdDoTheJob.Text = "Ignore selected SPs";
			this.Cursor = Cursors.Default;
		}

		private void optView2_CheckedChanged(object sender, System.EventArgs e)
		{
			this.Cursor = Cursors.WaitCursor;
			RefreshView();
			this.cmdDoTheJob.Text = "Un-ignore selected SPs";
			this.Cursor = Cursors.Default;
		}

		private void cmdSelectAll_Click(object sender, System.EventArgs e)
		{
			this.Cursor = Cursors.WaitCursor;
			// MultiExtended selection mode lets each index be selected in turn without clearing
			// the others.
			for (int i = 0; i < lstSPs.Items.Count; i++)
				lstSPs.SetSelected(i, true);
			this.Cursor = Cursors.Default;
		}

		private void cmdUnselectAll_Click(object sender, System.EventArgs e)
		{
			this.Cursor = Cursors.WaitCursor;
			lstSPs.ClearSelected();
			this.Cursor = Cursors.Default;
		}

		private void cmdReverse_Click(object sender, System.EventArgs e)
		{
			this.Cursor = Cursors.WaitCursor;
			// Inverts each item's selection: with items 0 and 2 of four selected, items 1 and 3
			// end up selected.
			for (int i = 0; i < lstSPs.Items.Count; i++)
				lstSPs.SetSelected(i, !lstSPs.GetSelected(i));
			this.Cursor = Cursors.Default;
		}

		private void cmdDone_Click(object sender, System.EventArgs e)
		{
			// Retour OK
			DialogResult = DialogResult.OK;
			// Hide rather than Close keeps the form object alive after DialogResult is set.
			Hide();			
		}

		private void cmdDoTheJob_Click(object sender, System.EventArgs e)
		{
			this.Cursor = Cursors.WaitCursor;

			string newFlag = string.Empty;
			// The new flag is the opposite of the current view's filter. From "Show non ignored"
			// (filter "False") the selected procedures become "True", so the RefreshView below
			// drops them from this list and they appear under "Show ignored".
			if (optView1.Checked) 
				newFlag = "True"; 
			else 
				newFlag = "False";

			// So now we'll loop on the ListBox selected items
			foreach (InternalStoredProcedure storedProcedure in lstSPs.SelectedItems)
				storedProcedure.StoredProcedure.ExtendedProperties[ExtendedPropertyName].Value = newFlag;

			// Refresh Display
			RefreshView();

			this.Cursor = Cursors.Default;
		}

	}
}
