/*
 * Asks for the seven namespace names used for code generation and collects them into
 * namespaceElements, which the caller reads once the dialog returns OK. Call order matters: the
 * constructor builds the layout and creates namespaceElements, then Initialize fills each text box
 * from a database-level extended property or from a default built from the database name. Every
 * change to a box's text, whether made by the user or by Initialize, raises TextChanged. That
 * handler copies the text into the matching namespaceElements field and recomputes whether OK is
 * enabled. The form has no control box, so only OK closes it.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Olymars.SqlDbScan;

namespace BuiltInGroupsExtension
{
	/// <summary>
	/// Windows form for namespaces choosing
	/// </summary>
	public class frmNamespacesChooser : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.TextBox txtAbstracts;
		private System.Windows.Forms.TextBox txtSqlDataAdapters;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.Button cmdOK;
		private System.Windows.Forms.TextBox txtDataClasses;
		private System.Windows.Forms.Label labInfo;
		private System.Windows.Forms.TextBox txtWindows;
		private System.Windows.Forms.TextBox txtWeb;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.TextBox txtXmlWebService;
		private System.Windows.Forms.TextBox txtBusinessComponents;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		// Our NameSPaces
		internal NamespaceElements namespaceElements = null;

		// Our main object
		private Olymars.SqlDbScan.Application Application = null;

		public frmNamespacesChooser()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// Created after InitializeComponent and before Initialize, because the Text
			// assignments in Initialize raise TextChanged, which writes into this object.
			namespaceElements = new NamespaceElements();
			labInfo.Text = "This is the first time you are running this product on this database." +
							Environment.NewLine + Environment.NewLine +
							"You have to choose the various namespace names before the code generation itself." +
							Environment.NewLine + Environment.NewLine +
							"If you are not sure about this, you can leave the default values provided." +
							Environment.NewLine + Environment.NewLine +
							"You will be able to change those values afterwards by updating the corresponding database level extended properties.";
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
			this.label1 = new System.Windows.Forms.Label();
			this.txtDataClasses = new System.Windows.Forms.TextBox();
			this.label3 = new System.Windows.Forms.Label();
			this.txtAbstracts = new System.Windows.Forms.TextBox();
			this.txtSqlDataAdapters = new System.Windows.Forms.TextBox();
			this.label4 = new System.Windows.Forms.Label();
			this.txtWindows = new System.Windows.Forms.TextBox();
			this.label5 = new System.Windows.Forms.Label();
			this.txtWeb = new System.Windows.Forms.TextBox();
			this.label10 = new System.Windows.Forms.Label();
			this.cmdOK = new System.Windows.Forms.Button();
			this.labInfo = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.txtXmlWebService = new System.Windows.Forms.TextBox();
			this.label6 = new System.Windows.Forms.Label();
			this.txtBusinessComponents = new System.Windows.Forms.TextBox();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(16, 136);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(173, 19);
			this.label1.TabIndex = 0;
			this.label1.Text = "DataClasses namespace:";
			// 
			// txtDataClasses
			// 
			this.txtDataClasses.Location = new System.Drawing.Point(16, 160);
			this.txtDataClasses.Name = "txtDataClasses";
			this.txtDataClasses.Size = new System.Drawing.Size(392, 23);
			this.txtDataClasses.TabIndex = 1;
			this.txtDataClasses.Text = "";
			this.txtDataClasses.TextChanged += new System.EventHandler(this.TextBox_TextChanged);
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.Location = new System.Drawing.Point(16, 192);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(197, 19);
			this.label3.TabIndex = 4;
			this.label3.Text = "AbstractClasses namespace:";
			// 
			// txtAbstracts
			// 
			this.txtAbstracts.Location = new System.Drawing.Point(16, 216);
			this.txtAbstracts.Name = "txtAbstracts";
			this.txtAbstracts.Size = new System.Drawing.Size(392, 23);
			this.txtAbstracts.TabIndex = 5;
			this.txtAbstracts.Text = "";
			this.txtAbstracts.TextChanged += new System.EventHandler(this.TextBox_TextChanged);
			// 
			// txtSqlDataAdapters
			// 
			this.txtSqlDataAdapters.Location = new System.Drawing.Point(16, 272);
			this.txtSqlDataAdapters.Name = "txtSqlDataAdapters";
			this.txtSqlDataAdapters.Size = new System.Drawing.Size(392, 23);
			this.txtSqlDataAdapters.TabIndex = 7;
			this.txtSqlDataAdapters.Text = "";
			this.txtSqlDataAdapters.TextChanged += new System.EventHandler(this.TextBox_TextChanged);
			// 
			// label4
			// 
			this.label4.AutoSize = true;
			this.label4.Location = new System.Drawing.Point(16, 248);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(204, 19);
			this.label4.TabIndex = 6;
			this.label4.Text = "SqlDataAdapters namespace:";
			// 
			// txtWindows
			// 
			this.txtWindows.Location = new System.Drawing.Point(432, 160);
			this.txtWindows.Name = "txtWindows";
			this.txtWindows.Size = new System.Drawing.Size(392, 23);
			this.txtWindows.TabIndex = 9;
			this.txtWindows.Text = "";
			this.txtWindows.TextChanged += new System.EventHandler(this.TextBox_TextChanged);
			// 
			// label5
			// 
			this.label5.AutoSize = true;
			this.label5.Location = new System.Drawing.Point(432, 136);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(151, 19);
			this.label5.TabIndex = 8;
			this.label5.Text = "Windows namespace:";
			// 
			// txtWeb
			// 
			this.txtWeb.Location = new System.Drawing.Point(432, 216);
			this.txtWeb.Name = "txtWeb";
			this.txtWeb.Size = new System.Drawing.Size(392, 23);
			this.txtWeb.TabIndex = 19;
			this.txtWeb.Text = "";
			this.txtWeb.TextChanged += new System.EventHandler(this.TextBox_TextChanged);
			// 
			// label10
			// 
			this.label10.AutoSize = true;
			this.label10.Location = new System.Drawing.Point(432, 192);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(121, 19);
			this.label10.TabIndex = 18;
			this.label10.Text = "Web namespace:";
			// 
			// cmdOK
			// 
			this.cmdOK.Location = new System.Drawing.Point(760, 328);
			this.cmdOK.Name = "cmdOK";
			this.cmdOK.Size = new System.Drawing.Size(64, 24);
			this.cmdOK.TabIndex = 32;
			this.cmdOK.Text = "OK";
			this.cmdOK.Click += new System.EventHandler(this.cmdOK_Click);
			// 
			// labInfo
			// 
			this.labInfo.Location = new System.Drawing.Point(16, 8);
			this.labInfo.Name = "labInfo";
			this.labInfo.Size = new System.Drawing.Size(808, 120);
			this.labInfo.TabIndex = 33;
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.Location = new System.Drawing.Point(432, 248);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(215, 19);
			this.label2.TabIndex = 34;
			this.label2.Text = "XML Web Services namespace:";
			// 
			// txtXmlWebService
			// 
			this.txtXmlWebService.Location = new System.Drawing.Point(432, 272);
			this.txtXmlWebService.Name = "txtXmlWebService";
			this.txtXmlWebService.Size = new System.Drawing.Size(392, 23);
			this.txtXmlWebService.TabIndex = 35;
			this.txtXmlWebService.Text = "";
			this.txtXmlWebService.TextChanged += new System.EventHandler(this.TextBox_TextChanged);
			// 
			// label6
			// 
			this.label6.AutoSize = true;
			this.label6.Location = new System.Drawing.Point(16, 304);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(239, 19);
			this.label6.TabIndex = 36;
			this.label6.Text = "Business Components namespace:";
			// 
			// txtBusinessComponents
			// 
			this.txtBusinessComponents.Location = new System.Drawing.Point(16, 328);
			this.txtBusinessComponents.Name = "txtBusinessComponents";
			this.txtBusinessComponents.Size = new System.Drawing.Size(392, 23);
			this.txtBusinessComponents.TabIndex = 37;
			this.txtBusinessComponents.Text = "";
			this.txtBusinessComponents.TextChanged += new System.EventHandler(this.TextBox_TextChanged);
			// 
			// frmNamespacesChooser
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(7, 16);
			this.ClientSize = new System.Drawing.Size(840, 367);
			this.ControlBox = false;
			this.Controls.Add(this.label6);
			this.Controls.Add(this.txtBusinessComponents);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.txtXmlWebService);
			this.Controls.Add(this.labInfo);
			this.Controls.Add(this.cmdOK);
			this.Controls.Add(this.label10);
			this.Controls.Add(this.label5);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.txtWeb);
			this.Controls.Add(this.txtWindows);
			this.Controls.Add(this.txtSqlDataAdapters);
			this.Controls.Add(this.txtAbstracts);
			this.Controls.Add(this.txtDataClasses);
			this.Font = new System.Drawing.Font("Verdana", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmNamespacesChooser";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Namespace names chooser";
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Initialization
		/// </summary>
		public void Initialize(Olymars.SqlDbScan.Application Application)
		{
			// Stored before the InitializeTextBox calls, which look up extended properties on it.
			this.Application = Application;

			// We use the database name
			string Root = CommonClass.GetProperName(Application.Database, true);

			// Now we set the textbox
			InitializeTextBox(txtDataClasses, "Olymars/DataClassesNamespaceName", Root + ".DataClasses");
			// Each box takes the stored property value when one exists, else Root plus a suffix:
			// with a Root of "Sales", txtAbstracts would show "Sales.AbstractClasses". If a stored
			// value is an empty string, Text does not change, so no TextChanged fires and that
			// namespaceElements field keeps whatever NamespaceElements set initially.
			InitializeTextBox(txtAbstracts, "Olymars/AbstractsNamespaceName", Root + ".AbstractClasses");
			InitializeTextBox(txtSqlDataAdapters, "Olymars/SqlDataAdaptersNamespaceName", Root + ".SqlDataAdapters");
			InitializeTextBox(txtWindows, "Olymars/WindowsNamespaceName", Root + ".Windows");
			InitializeTextBox(txtWeb, "Olymars/WebNamespaceName", Root + ".Web");
			InitializeTextBox(txtBusinessComponents, "Olymars/BusinessComponentsNamespaceName", Root + ".BusinessComponents");
			// The default suffix here is ".WebServices", while the property is named
			// XmlWebServicesNamespaceName.
			InitializeTextBox(txtXmlWebService, "Olymars/XmlWebServicesNamespaceName", Root + ".WebServices");
		}

		/// <summary>
		/// Initialize a TextBox value (if it does not already exists, we set Default into the TextBox)
		/// </summary>
		private void InitializeTextBox(TextBox CurrentTextBox, string Property, string Default)
		{
			// We have to set default value if it does not exists
			if (Application.ExtendedProperties[Property] != null)
				CurrentTextBox.Text = Application.ExtendedProperties[Property].Value.ToString();
			else
				CurrentTextBox.Text = Default;
		}

		/// <summary>
		/// Event handling when a TextBox is changed
		/// </summary>
		private void TextBox_TextChanged(object sender, System.EventArgs e)
		{
			// Get the changed object back
			TextBox currentTextBox = (TextBox)sender;

			// Now, depending this 
			switch (currentTextBox.Name)
			{
				// Matching is on the control's Name string, and there is no default case. A text
				// box renamed in the designer therefore falls through without updating
				// namespaceElements.
				case "txtDataClasses":
					namespaceElements.DataClasses = currentTextBox.Text;
					break;
				case "txtAbstracts":
					namespaceElements.Abstracts = currentTextBox.Text;
					break;
				case "txtSqlDataAdapters":
					namespaceElements.SqlDataAdapters = currentTextBox.Text;
					break;
				case "txtWindows":
					namespaceElements.Windows = currentTextBox.Text;
					break;
				case "txtWeb":
					namespaceElements.Web = currentTextBox.Text;
					break;
				case "txtBusinessComponents":
					namespaceElements.BusinessComponents = currentTextBox.Text;
					break;
				case "txtXmlWebService":
					namespaceElements.XmlWebServices = currentTextBox.Text;
					break;
			}

			// Check for OK to be enabled
			CheckOK();
		}

		/// <summary>
		/// Method to check that all TextBox are filled
		/// </summary>
		private void CheckOK()
		{
			// Trim makes whitespace-only text count as empty, so "   " in any box disables OK.
			bool allOK = true;

			// All textbox sohuld be non empty
			allOK = allOK && (txtDataClasses.Text.Trim() != string.Empty);
			allOK = allOK && (txtAbstracts.Text.Trim() != string.Empty);
			allOK = allOK && (txtSqlDataAdapters.Text.Trim() != string.Empty);
			allOK = allOK && (txtWindows.Text.Trim() != string.Empty);
			allOK = allOK && (txtWeb.Text.Trim() != string.Empty);
			allOK = allOK && (txtBusinessComponents.Text.Trim() != string.Empty);
			allOK = allOK && (txtXmlWebService.Text.Trim() != string.Empty);

			// Set OK Availability
			cmdOK.Enabled = allOK;
		}

		private void cmdOK_Click(object sender, System.EventArgs e)
		{
			// User has validated
			DialogResult = DialogResult.OK;
			// DialogResult is set before Close so that a ShowDialog caller receives OK.
			this.Close();
		}
	}
}
