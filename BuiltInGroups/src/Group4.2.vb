Imports SqlDbScan = Olymars.SqlDbScan
Imports BuiltInGroupsExtension

Partial Public Class Group4

	'
	' This method is called to generate the code for a given stored procedure. In Group #4, the generated code
	' is for windows controls.
	'
	Private Sub CreateControls(ByVal StoredProcedure As SqlDbScan.StoredProcedure, _
							   ByVal Context As String, ByVal ClassName As String)

		'
		' Check that we can find at least one resultset or SqlResultSet member for this stored procedure.
		' That is a basic requirement to generate any control code for this stored procedure.
		'
		If Not CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then

			'
			' In this case, we cannot generate the code.
			'
			Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Error

			' The message tells the user which extended property to set before rerunning. This
			' branch returns before anything is written to Response, so a rejected procedure
			' produces no partial file, only the Error status and this text on the current
			' template.
			Source.CurrentTemplate.ExecutionStatusMessage = String.Format( _
													"The '{0}' stored procedure is not known as returning any " & _
													"resultset. If you know that this procedure returns one or more " & _
													"resultsets, you can set the following special extended property: " & _
													"Olymars/KnownToReturnResultset=True and rerun this template. " & _
													"At this time, no code has been generated.", _
													StoredProcedure.Name)

			'
			' returns
			'
			Return

		End If


		' Both variables are assigned only inside the Select Case on ClassName below. Each listed
		' ClassName sets the pair together, and for DataGrid and ListBox so does each of the
		' Windows and Web contexts. ClassNamespaceName becomes the generated namespace, and
		' ClassPrefix names the toolbox bitmap resource.
		Dim ClassNamespaceName As String
		Dim ClassPrefix As String

		' ReturnType indicates if rtrRowBased or rtrDatasetBased mode is in use or not.
		Dim ReturnType As BuiltInGroupsExtension.CommonClass.SqlObjectType

		' ReturnType is passed to this call and read afterwards to steer the rest of generation.
		' SpDisplay stops here with an error. SpNone changes the summary wording and keeps an
		' @ReturnXML parameter in every parameter list. Any other value drops @ReturnXML from all
		' of them.
		CommonClass.FindRelatedTable(Application, StoredProcedure, ReturnType)

		If ReturnType = BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDisplay Then

			'
			' Can't proceed, control code from Group #3 already exists for this stored procedure.
			'
			Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Error

			Source.CurrentTemplate.ExecutionStatusMessage = String.Format( _
					"This custom control can't be executed on the '{0}' stored procedure " & _
					"because this is a special stored procedure that is already be used " & _
					"by the standard equivalent control from Group #3. As a consequence, " & _
					"no code has been generated.", StoredProcedure.Name)

			' Returning here, before CSComment writes anything, keeps the generated output empty
			' for this procedure; the caller sees only the Error status and message.
			Return

		End If

		'
		' Left comment on top of generated files (sent to the 'History.txt' file thanks to the
		' first Response.WriteLine statement in the template).
		'
		CommonClass.CSComment( _
				Application, Response, _
				Source, 1, _
				DynamicParameters_Language.ToString, _
				DynamicParameters_DeveloperAlias _
		)

		'
		' Those ProperName variable below contains useful name.
		'
		Dim DatabaseProperName As String = CommonClass.GetProperName(Application.Database, True)
		' StoredProcedureProperName is wrapped again in GetProperName with True to name the Params
		' and SPs classes in the generated code. The Initialize overloads that take no tableName
		' argument also write it as a string literal for the tableName field, so with those
		' overloads the returned DataSet must contain a table under that name.
		Dim StoredProcedureProperName As String = CommonClass.GetProperName(StoredProcedure.Name, True)

		'
		' Depending on the control type and context, class namespace name and
		' class prefix name are different.
		'
		Select Case ClassName

			' CheckedListBox and ComboBox always use the Windows namespace key whatever Context
			' says, while CheckBoxList, DataList, DropDownList and Repeater always use the Web
			' key. Only DataGrid and ListBox branch on Context. Each branch appends a plural
			' suffix, so a configured Windows namespace N gives N.CheckedListBoxes here.
			Case "CheckedListBox"

				'
				' WinCheckedListBox class-based.
				'
				ClassNamespaceName = CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/WindowsNamespaceName" _
				) + ".CheckedListBoxes"
				' ClassPrefix is later joined with .bmp in the ToolboxBitmap attribute, so this
				' value makes the generated class refer to a WinCheckedListBox.bmp resource
				' relative to its own type.
				ClassPrefix = "WinCheckedListBox"

			Case "ComboBox"

				'
				' WinComboBox class-based.
				'
				ClassNamespaceName = CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/WindowsNamespaceName" _
				) + ".ComboBoxes"
				ClassPrefix = "WinComboBox"

			Case "DataGrid"

				' For DataGrid the Context string picks between the Windows and Web namespace keys
				' and prefixes; only the exact values Windows and Web have cases.
				Select Case Context

					Case "Windows"

						'
						' WinDataGrid class-base.
						'
						ClassNamespaceName = CommonClass.GetNamespaceName( _
													 Application, Source, _
													 "Olymars/WindowsNamespaceName" _
						) + ".DataGrids"
						ClassPrefix = "WinDataGrid"

					Case "Web"

						'
						' WebDataGrid class-base.
						'
						ClassNamespaceName = CommonClass.GetNamespaceName( _
													 Application, Source, _
													 "Olymars/WebNamespaceName" _
						) + ".DataGrids"
						ClassPrefix = "WebDataGrid"

				End Select

			Case "ListBox"

				Select Case Context

					Case "Windows"

						'
						' WinListBox class-based.
						'
						ClassNamespaceName = CommonClass.GetNamespaceName( _
													 Application, Source, _
													 "Olymars/WindowsNamespaceName" _
						) + ".ListBoxes"
						ClassPrefix = "WinListBox"

					Case "Web"

						'
						' WebListBox class-based.
						'
						ClassNamespaceName = CommonClass.GetNamespaceName( _
													 Application, Source, _
													 "Olymars/WebNamespaceName" _
						) + ".ListBoxes"
						ClassPrefix = "WebListBox"

				End Select

			Case "CheckBoxList"
				'
				' CheckBoxList class-based.
				'
				ClassNamespaceName = CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/WebNamespaceName" _
				) + ".CheckBoxLists"
				ClassPrefix = "WebCheckBoxList"

			Case "DataList"
				'
				' WebDataList class-based.
				'
				ClassNamespaceName = CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/WebNamespaceName" _
				) + ".DataLists"
				ClassPrefix = "WebDataList"

			Case "DropDownList"

				'
				' WebDropDownList class-based.
				'
				ClassNamespaceName = CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/WebNamespaceName" _
				) + ".DropDownLists"
				ClassPrefix = "WebDropDownList"

			Case "Repeater"
				'
				' WebRepeater class-based.
				'
				ClassNamespaceName = CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/WebNamespaceName" _
				) + ".Repeaters"
				ClassPrefix = "WebRepeater"

		End Select

		'
		' Assign the controlBases namespace name depending the context too.
		' Also calculate the class prefix in the generated class name.
		'
		Dim ContextPrefix As String
		Dim ControlBasesNamespaceName As String

		' Only the exact value Web selects the ASP.NET base namespace, and any other Context falls
		' to the Windows Forms side here. Later blocks, by contrast, test for Windows explicitly
		' before adding Windows-only members. ContextPrefix starts the generated class name, for
		' example Web + ListBox + Custom_ + the procedure's proper name.
		If Context = "Web" Then

			ContextPrefix = "Web"
			ControlBasesNamespaceName = "System.Web.UI.WebControls"

		Else

			ContextPrefix = "Win"
			ControlBasesNamespaceName = "System.Windows.Forms"

		End If

		'
		' Generates the imports section of the file.
		'
		Response.WriteLine("using System;")
		' The SPs and Params aliases point at the StoredProcedures and Parameters namespaces under
		' the configured data-classes namespace. The generated code later refers to the procedure
		' wrapper as SPs.X and to its parameter class as Params.X, where X is the procedure's
		' proper name.
		Response.WriteLine("using SPs = " + CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/DataClassesNamespaceName" _
				) + ".StoredProcedures;")
		Response.WriteLine("using Params = " + CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/DataClassesNamespaceName" _
				) + ".Parameters;")

		Response.WriteLine("")

		'
		' Generate the namespace section.
		'
		Response.WriteLine("namespace " + ClassNamespaceName + " {")
		Response.WriteLine("")

		'
		' Generates the class header (summary area).
		'
		Response.WriteLine("	/// <summary>")
		' The summary names the real base class, for example System.Windows.Forms.ComboBox, built
		' from the same two values used in the class declaration below.
		Response.WriteLine("	/// This class is based on a " + ControlBasesNamespaceName + "." + _
			ClassName + " class and was built to display")

		'
		' To know if a special sentence should be part of the summary or not.
		'
		If ReturnType = BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			Response.WriteLine("	/// one of the resultset returned back by the")

		Else

			Response.WriteLine("	/// the resultset returned back by the")

		End If

		Response.WriteLine("	/// '" + StoredProcedure.Name + "' stored procedure.")

		Response.WriteLine("	/// </summary>")

		'
		' Generates the class header (OCA attributes).
		'
		Response.WriteLine("#if OLYMARS_ATTRIBUTE || OLYMARS_DEBUG")
		' The attribute records the developer alias, the procedure name, and
		' StoredProcedure.Version as SqlObjectDependancyRevision, with a UTC timestamp in
		' yyyy/MM/dd HH:mm:ss form. It is compiled in whenever the debug symbol is defined. The
		' debug checks in each Initialize overload rely on that, because they read
		' SqlObjectDependancyRevision back with GetCustomAttribute and compare it with the live
		' schema version.
		Response.WriteLine( _
			"	[" + _
					CommonClass.GetNamespaceName( _
						Application, Source, _
						"Olymars/DataClassesNamespaceName" _
					) + _
					".OlymarsInformation(DeveloperName=""" + DynamicParameters_DeveloperAlias + """, GeneratedOn=""" + _
					DateTime.UtcNow.ToString("yyyy/MM/dd HH:mm:ss") + _
					""", SqlObjectDependancyName=""" + StoredProcedure.Name + _
					""", SqlObjectDependancyRevision=" + StoredProcedure.Version.ToString + ")]" _
		)
		Response.WriteLine("#endif")

		'
		' Generates the class header (class declaration).
		'
		Response.WriteLine( _
			"	[System.Drawing.ToolboxBitmap(typeof(" + _
					CommonClass.GetProperName( _
					(ContextPrefix + ClassName + "Custom_" + _
					CommonClass.GetProperName(StoredProcedure.Name, False)), True _
			) + _
					"), """ + ClassPrefix + ".bmp"")]" _
		)
		' The class name is computed the same way here, in the ToolboxBitmap typeof, in the
		' constructor and in the CustomException text: GetProperName(ContextPrefix + ClassName +
		' Custom_ + GetProperName(procedure name, False), True). If one occurrence changes without
		' the others, the constructor or typeof names a type that does not exist. The class is
		' sealed and derives directly from the framework control chosen above.
		Response.WriteLine( _
			"	public sealed class " + _
					CommonClass.GetProperName( _
					(ContextPrefix + ClassName + "Custom_" + _
					CommonClass.GetProperName(StoredProcedure.Name, False)), True _
			) + _
					" : " + ControlBasesNamespaceName + "." + ClassName + " {" _
			)

		Response.WriteLine("")

		'
		' Generates the class fields.
		'
		Response.WriteLine("		private string valueMember;")
		Response.WriteLine("		private string displayMember;")
		Response.WriteLine("		private string tableName;")
		' param holds the Params instance created by the last RefreshData call. It stays null
		' until the first call, which is why the generated Dispose tests it before disposing it
		' and why SP_Parameter returns null before any refresh.
		Response.WriteLine("		private Params." + CommonClass.GetProperName(StoredProcedureProperName, True) + " param;")

		Dim Parameter As SqlDbScan.Parameter
		Dim ParameterProperName As String

		' This filter is repeated in every per-parameter block below. When there is a related
		' table (ReturnType other than SpNone), both @RETURN_VALUE and @ReturnXML are skipped;
		' otherwise only @RETURN_VALUE is. All the blocks must stay in step, because the fields
		' declared here are the targets of the Dispose resets, the Initialize arguments and
		' assignments, and the copies into param in RefreshData.
		If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion and prevent return value to be read-only.
				'
				ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

				Select Case Parameter.Name

					Case "@RETURN_VALUE", "@ReturnXML"

						' Nothing...

					Case Else

						' Substring(1) removes the leading @ of the SQL name before GetProperName,
						' so a parameter @Id gives a field named param_ followed by the proper
						' name of Id. Each field starts as the SqlTypes Null of its type, which
						' RefreshData treats as not supplied.
						Response.WriteLine( _
							"		private " + _
									Parameter.DotNetType.FullSqlTypesEquivalent + _
									" param_" + ParameterProperName + " = " + _
									Parameter.DotNetType.FullSqlTypesEquivalent + ".Null;" _
						)

				End Select

			Next

		Else

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion and prevent return value to be read-only.
				'
				If Parameter.Name <> "@RETURN_VALUE" Then

					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Response.WriteLine( _
						"		private " + Parameter.DotNetType.FullSqlTypesEquivalent + " param_" + _
						ParameterProperName + " = " + Parameter.DotNetType.FullSqlTypesEquivalent + ".Null;" _
					)

				End If

			Next

		End If

		If Context = "Windows" Then

			' bindingInProgress is true only while RefreshData assigns DataSource, ValueMember and
			' DisplayMember. It is exposed read-only through BindingInProgress, so code reacting
			' to the control's events can tell those assignments apart from other changes.
			Response.WriteLine("		private bool bindingInProgress = false;")

			If ClassName = "CheckedListBox" Then

				' internalItemCheckStateUpdateInProgress is raised only by
				' SetRecordsCheckState(object[], ...) around its SetItemCheckState loop.
				' SetAllRecordsCheckState never sets it.
				Response.WriteLine("		private bool internalItemCheckStateUpdateInProgress = false;")

			End If

		End If

		' Both connection fields are declared, but only the one that matches
		' LastKnownConnectionType is read, by the getters and by the switch in RefreshData.
		Response.WriteLine("		private string connectionString;")
		Response.WriteLine("		private System.Data.SqlClient.SqlConnection sqlConnection;")
		' LastKnownConnectionType starts at None and is switched by the Initialize overloads to
		' ConnectionString or SqlConnection. RefreshData refuses to run while it is None, and
		' otherwise uses it to choose which stored connection to hand to param.
		Response.WriteLine( _
			"		private " + _
					CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/DataClassesNamespaceName" _
					) _
					+ ".ConnectionType LastKnownConnectionType = " + _
					CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".ConnectionType.None;" _
		)

		'
		' Declare an extra private variable named "doDataBindAfterRefreshData" to control
		' if DataBind must be performed or not after RefreshData call. This variable shouldn't
		' exist if target context is 'Windows'.
		'
		If Context = "Web" Then

			' doDataBindAfterRefreshData defaults to true, so a Web control binds right after each
			' successful RefreshData unless the page turns that off through
			' DoDataBindAfterRefreshData.
			Response.WriteLine("		private bool doDataBindAfterRefreshData = true;")

		End If

		Response.WriteLine("")

		'
		' Generates the methods / properties needed by this code.
		'
		If Context = "Windows" Then

			Response.WriteLine("		/// <summary>")
			Response.WriteLine("		/// Returns True if binding operation is in progress.")
			Response.WriteLine("		/// </summary>")
			Response.WriteLine("		public bool BindingInProgress {")
			Response.WriteLine("")
			Response.WriteLine("			get {")
			Response.WriteLine("")
			Response.WriteLine("				return(this.bindingInProgress);")
			Response.WriteLine("			}")
			Response.WriteLine("		}")
			Response.WriteLine("")

			If ClassName = "CheckedListBox" Then

				Response.WriteLine("		/// <summary>")
				Response.WriteLine("		/// Returns True if an internal item CheckState update operation is in progress.")
				Response.WriteLine("		/// </summary>")
				Response.WriteLine("		public bool InternalItemCheckStateUpdateInProgress {")
				Response.WriteLine("")
				Response.WriteLine("			get {")
				Response.WriteLine("")
				Response.WriteLine("				return(this.internalItemCheckStateUpdateInProgress);")
				Response.WriteLine("			}")
				Response.WriteLine("		}")
				Response.WriteLine("")

			End If

		End If

		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Returns the current type of connection that is going")
		Response.WriteLine("		/// or has been used against the Sql Server database.")
		Response.WriteLine("		/// </summary>")
		' ConnectionType reports which Initialize family was used last. The ConnectionString and
		' SqlConnection properties below each throw InvalidOperationException unless this value
		' matches them, so only one of the two is readable at a time.
		Response.WriteLine("		public " + _
					CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/DataClassesNamespaceName" _
					) + ".ConnectionType ConnectionType {")
		Response.WriteLine("")
		Response.WriteLine("			get {")
		Response.WriteLine("")
		Response.WriteLine("				return(this.LastKnownConnectionType);")
		Response.WriteLine("			}")
		Response.WriteLine("		}")
		Response.WriteLine("")
		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Returns the connection string used to access the Sql Server database.")
		Response.WriteLine("		/// </summary>")
		Response.WriteLine("		public string ConnectionString {")
		Response.WriteLine("")
		Response.WriteLine("			get {")
		Response.WriteLine("")
		Response.WriteLine("				if (this.LastKnownConnectionType != " + _
					CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/DataClassesNamespaceName" _
					) + ".ConnectionType.ConnectionString) {")
		Response.WriteLine("")
		Response.WriteLine("					throw new InvalidOperationException(""The connection string was not set in the class constructor."");")
		Response.WriteLine("				}")
		Response.WriteLine("")
		Response.WriteLine("				return(this.connectionString);")
		Response.WriteLine("			}")
		Response.WriteLine("		}")
		Response.WriteLine("")
		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Returns the SqlConnection used to access the Sql Server database.")
		Response.WriteLine("		/// </summary>")
		Response.WriteLine("		public System.Data.SqlClient.SqlConnection SqlConnection {")
		Response.WriteLine("")
		Response.WriteLine("			get {")
		Response.WriteLine("")
		Response.WriteLine("				if (this.LastKnownConnectionType != " + _
					CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/DataClassesNamespaceName" _
					) + ".ConnectionType.SqlConnection) {")
		Response.WriteLine("")
		Response.WriteLine("					throw new InvalidOperationException(""The SqlConnection was not set in the class constructor."");")
		Response.WriteLine("				}")
		Response.WriteLine("")
		Response.WriteLine("				return(this.sqlConnection );")

		Response.WriteLine("			}")
		Response.WriteLine("		}")
		Response.WriteLine("")
		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Returns the Parameter class that was used to populate this control.")
		Response.WriteLine("		/// </summary>")
		' SP_Parameter returns the instance that the latest RefreshData passed by ref to
		' SP.Execute, or null before any refresh.
		Response.WriteLine( _
					"		public Params." + _
					CommonClass.GetProperName(StoredProcedureProperName, True) + _
					" SP_Parameter {" _
		)

		Response.WriteLine("")
		Response.WriteLine("			get {")
		Response.WriteLine("")
		Response.WriteLine("				return(this.param);")
		Response.WriteLine("			}")
		Response.WriteLine("		}")
		Response.WriteLine("")

		If Context = "Windows" Then

			Response.WriteLine("		/// <summary>")
			Response.WriteLine("		/// Returns the currently selected record primary key.")
			Response.WriteLine("		/// </summary>")
			Response.WriteLine("		public object SelectedRecordID {")
			Response.WriteLine("")
			Response.WriteLine("			get {")
			Response.WriteLine("")
			' SelectedIndex -1 means nothing is selected, so null is returned instead of
			' attempting the cast. Otherwise the item is cast to DataRowView, which holds because
			' RefreshData binds DataSource to a DataView. The value is read from the column named
			' by valueMember on the underlying row.
			Response.WriteLine("				if (base.SelectedIndex == -1) {")
			Response.WriteLine("")
			Response.WriteLine("					return(null);")
			Response.WriteLine("				}")
			Response.WriteLine("")
			Response.WriteLine("				return(((System.Data.DataRowView)this.SelectedItem).Row[this.valueMember]);")
			Response.WriteLine("			}")
			Response.WriteLine("		}")
			Response.WriteLine("")

			Select Case ClassName

				Case "ListBox"

					Response.WriteLine("		/// <summary>")
					Response.WriteLine("		/// Returns the currently selected records primary keys. This property is only")
					Response.WriteLine("		/// available if SelectionMode=MultiSimple or SelectionMode=MultiExtended.")
					Response.WriteLine("		/// </summary>")
					Response.WriteLine("		public System.Collections.ArrayList SelectedRecordsID {")
					Response.WriteLine("")
					Response.WriteLine("			get {")
					Response.WriteLine("						")
					' Selection modes None and One are rejected with InvalidOperationException.
					' For MultiSimple and MultiExtended, each selected DataRowView contributes its
					' valueMember value in SelectedItems order, and an empty selection gives an
					' empty ArrayList.
					Response.WriteLine("				if (this.SelectionMode == System.Windows.Forms.SelectionMode.None || this.SelectionMode == System.Windows.Forms.SelectionMode.One) {")
					Response.WriteLine("")
					Response.WriteLine("					throw new InvalidOperationException(""Not available given the current selection behavior (SelectionMode property) of this control."");")
					Response.WriteLine("				}")
					Response.WriteLine("")
					Response.WriteLine("				System.Collections.ArrayList arrayList = new System.Collections.ArrayList();")
					Response.WriteLine("				")
					Response.WriteLine("				foreach(object currentItem in this.SelectedItems) {")
					Response.WriteLine("				")
					Response.WriteLine("					arrayList.Add(((System.Data.DataRowView)currentItem).Row[this.valueMember]);")
					Response.WriteLine("				}")
					Response.WriteLine("				")
					Response.WriteLine("				return(arrayList);")
					Response.WriteLine("			}")
					Response.WriteLine("		}")
					Response.WriteLine("")

				Case "CheckedListBox"

					Response.WriteLine("		/// <summary>")
					Response.WriteLine("		/// Returns the currently checked records primary keys.")
					Response.WriteLine("		/// </summary>")
					Response.WriteLine("		public System.Collections.ArrayList CheckedRecordsID {")
					Response.WriteLine("")
					Response.WriteLine("			get {")
					Response.WriteLine("						")
					Response.WriteLine("				System.Collections.ArrayList arrayList = new System.Collections.ArrayList();")
					Response.WriteLine("				")
					' CheckedItems holds the DataRowView of each checked row, so each checked row
					' contributes its valueMember value; with nothing checked the result is an
					' empty ArrayList, never null.
					Response.WriteLine("				foreach(object currentItem in this.CheckedItems) {")
					Response.WriteLine("				")
					Response.WriteLine("					arrayList.Add(((System.Data.DataRowView)currentItem).Row[this.valueMember]);")
					Response.WriteLine("				}")
					Response.WriteLine("				")
					Response.WriteLine("				return(arrayList);")
					Response.WriteLine("			}")
					Response.WriteLine("		}")
					Response.WriteLine("")

			End Select
		Else

			' In Web mode the items are ListItem objects whose Value was filled from
			' DataValueField during DataBind, so keys come back as strings rather than in the
			' original column type.
			Select Case ClassName

				Case "ListBox", "DropDownList"

					Response.WriteLine("		/// <summary>")
					Response.WriteLine("		/// Returns the currently selected record primary key.")
					Response.WriteLine("		/// </summary>")
					Response.WriteLine("		public string SelectedRecordID {")
					Response.WriteLine("")
					Response.WriteLine("			get {")
					Response.WriteLine("")
					Response.WriteLine("				return(this.SelectedItem.Value);")
					Response.WriteLine("			}")
					Response.WriteLine("		}")
					Response.WriteLine("")

			End Select

			'
			' Web-mode only (asp:ListBox class only)
			'
			Select Case ClassName

				Case "ListBox"

					Response.WriteLine("		/// <summary>")
					Response.WriteLine("		/// Returns an array of the currently selected records primary keys. This is only")
					Response.WriteLine("		/// available when SelectionMode=Multiple")
					Response.WriteLine("		/// </summary>")
					Response.WriteLine("		public System.Collections.ArrayList SelectedRecordsID {")
					Response.WriteLine("")
					Response.WriteLine("			get {")
					Response.WriteLine("						")
					' Only ListSelectionMode.Multiple is accepted. The getter then walks every
					' item and collects the Value string of each selected one, in item order.
					Response.WriteLine("				if (this.SelectionMode != System.Web.UI.WebControls.ListSelectionMode.Multiple) {")
					Response.WriteLine("")
					Response.WriteLine("					throw new InvalidOperationException(""Not available given the current selection behavior (SelectionMode property) of this control."");")
					Response.WriteLine("				}")
					Response.WriteLine("")
					Response.WriteLine("				System.Collections.ArrayList arrayList = new System.Collections.ArrayList();")
					Response.WriteLine("				")
					Response.WriteLine("				foreach(System.Web.UI.WebControls.ListItem currentItem in this.Items) {")
					Response.WriteLine("				")
					Response.WriteLine("					if (currentItem.Selected) {")
					Response.WriteLine("					")
					Response.WriteLine("						arrayList.Add(currentItem.Value);")
					Response.WriteLine("					}")
					Response.WriteLine("				}")
					Response.WriteLine("				")
					Response.WriteLine("				return(arrayList);")
					Response.WriteLine("			}")
					Response.WriteLine("		}")
					Response.WriteLine("")

			End Select

			'
			' Web-mode only (asp:CheckBoxList class only)
			'
			If ClassName = "CheckBoxList" Then

				Response.WriteLine("		/// <summary>")
				Response.WriteLine("		/// Returns an array of the currently checked records primary keys.")
				Response.WriteLine("		/// </summary>")
				Response.WriteLine("		public System.Collections.ArrayList CheckedRecordsID {")
				Response.WriteLine("")
				Response.WriteLine("			get {")
				Response.WriteLine("						")
				Response.WriteLine("				System.Collections.ArrayList arrayList = new System.Collections.ArrayList();")
				Response.WriteLine("				")
				' A checked box in a CheckBoxList is represented by ListItem.Selected, so the same
				' Selected scan collects the checked keys as strings.
				Response.WriteLine("				foreach(System.Web.UI.WebControls.ListItem currentItem in this.Items) {")
				Response.WriteLine("				")
				Response.WriteLine("					if (currentItem.Selected) {")
				Response.WriteLine("					")
				Response.WriteLine("						arrayList.Add(currentItem.Value);")
				Response.WriteLine("					}")
				Response.WriteLine("				}")
				Response.WriteLine("				")
				Response.WriteLine("				return(arrayList);")
				Response.WriteLine("			}")
				Response.WriteLine("		}")
				Response.WriteLine("")

			End If

		End If

		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Disposes the current instance of this object.")
		Response.WriteLine("		/// </summary>")

		'
		' Define the Dispose method implementation depending on the context.
		'
		If Context = "Windows" Then

			Response.WriteLine("		/// <param name=""disposing"">")
			Response.WriteLine("		/// true to release both managed and unmanaged resources;")
			Response.WriteLine("		/// false to release only unmanaged resources.")
			Response.WriteLine("		/// </param>")
			' Windows Forms controls dispose through the protected Dispose(bool) override. The
			' parameter fields are reset and param disposed only when disposing is true, and
			' base.Dispose(disposing) is called in both cases.
			Response.WriteLine("		protected override void Dispose(bool disposing) {")
			Response.WriteLine("")
			Response.WriteLine("			if (disposing) {")
			Response.WriteLine("")

			If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

				For Each Parameter In StoredProcedure.Parameters

					'
					' Perform all special mapping conversion before writing the will be code.
					'
					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Select Case Parameter.Name

						Case "@RETURN_VALUE", "@ReturnXML"

							' Nothing...

						Case Else

							Response.WriteLine( _
									"				this.param_" + ParameterProperName + " = " + _
									Parameter.DotNetType.FullSqlTypesEquivalent + ".Null;" _
							)

					End Select

				Next

			Else

				For Each Parameter In StoredProcedure.Parameters

					If Parameter.Name <> "@RETURN_VALUE" Then

						ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

						Response.WriteLine( _
							"				this.param_" + ParameterProperName + " = " + _
							Parameter.DotNetType.FullSqlTypesEquivalent + ".Null;" _
						)

					End If

				Next

			End If

			'
			' Write the logic code dedicated to this kind of controls.
			'
			Response.WriteLine("				if (this.param != null) {")
			Response.WriteLine("")
			Response.WriteLine("					this.param.Dispose();")
			Response.WriteLine("				}")
			Response.WriteLine("			}")
			Response.WriteLine("")
			Response.WriteLine("			base.Dispose(disposing);")
			Response.WriteLine("		}")



		Else

			' Web controls override the public parameterless Dispose instead. It performs the same
			' resets and param disposal without a disposing flag, then calls base.Dispose().
			Response.WriteLine("		public override void Dispose() {")
			Response.WriteLine("")

			If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

				For Each Parameter In StoredProcedure.Parameters

					'
					' Perform all special mapping conversion before writing the will be code.
					'
					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Select Case Parameter.Name

						Case "@RETURN_VALUE", "@ReturnXML"

							' Nothing...

						Case Else

							Response.WriteLine( _
								"			this.param_" + ParameterProperName + " = " + Parameter.DotNetType.FullSqlTypesEquivalent + ".Null;" _
							)

					End Select

				Next

			Else

				For Each Parameter In StoredProcedure.Parameters

					If Parameter.Name <> "@RETURN_VALUE" Then

						ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

						Response.WriteLine( _
							"			this.param_" + ParameterProperName + " = " + Parameter.DotNetType.FullSqlTypesEquivalent + ".Null;" _
						)

					End If

				Next

			End If

			'
			' Write the logic code dedicated to this kind of controls.
			'
			Response.WriteLine("			if (this.param != null) {")
			Response.WriteLine("")
			Response.WriteLine("				this.param.Dispose();")
			Response.WriteLine("			}")
			Response.WriteLine("")
			Response.WriteLine("			base.Dispose();")
			Response.WriteLine("		}")

		End If

		Response.WriteLine("")

		'
		' Write constructor creator method.
		'
		Response.WriteLine("		/// <summary>")
		Response.WriteLine( _
				"		/// Create a new instance of the " + _
				CommonClass.GetProperName( _
					(ContextPrefix + ClassName + "Custom_" + _
					CommonClass.GetProperName(StoredProcedure.Name, False)), True _
				) + " class." _
		)
		Response.WriteLine("		/// </summary>")
		' The public parameterless constructor only calls base(). Nothing is usable until an
		' Initialize overload has set the connection, the column names, the table name and the
		' parameter values.
		Response.WriteLine( _
				"		public " + _
				CommonClass.GetProperName( _
					(ContextPrefix + ClassName + "Custom_" + _
					CommonClass.GetProperName(StoredProcedure.Name, False)), True _
				) + "() : base() {" _
		)
		Response.WriteLine("")
		Response.WriteLine("		}")
		Response.WriteLine("")

		'
		' Define the DoDataBindAfterRefreshData property if context is "Web".
		'
		If Context = "Web" Then

			Response.WriteLine("		/// <summary>")
			Response.WriteLine("		/// Gets or sets the databinding behavior after the RefreshData method is called. True if DataBind has to be called after")
			Response.WriteLine("		/// RefreshData call, False if not.")
			Response.WriteLine("		/// </summary>")
			Response.WriteLine("		public bool DoDataBindAfterRefreshData {")
			Response.WriteLine("")
			Response.WriteLine("			get {")
			Response.WriteLine("")
			Response.WriteLine("				return(this.doDataBindAfterRefreshData);")
			Response.WriteLine("			}")
			Response.WriteLine("")
			Response.WriteLine("			set {")
			Response.WriteLine("")
			Response.WriteLine("				this.doDataBindAfterRefreshData = value;")
			Response.WriteLine("			}")
			Response.WriteLine("		}")
			Response.WriteLine("")

		End If

		'------------------------------------------------------
		' Define the first Initialize method.
		'------------------------------------------------------

		Response.WriteLine("		/// <summary>")
		' The four Initialize overloads differ on two axes: a connection string or a
		' SqlConnection, and an explicit tableName or the fixed procedure proper name. Each one
		' stores the connection and LastKnownConnectionType, runs the optional revision check,
		' stores the column and table names, and copies every filtered parameter argument into its
		' param_ field. Outside the debug check none of them touches the database.
		Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the SQL Server database.")
		Response.WriteLine("		/// You also need to supply the '" + StoredProcedure.Name + "' stored procedure parameters.")
		Response.WriteLine("		/// </summary>")
		Response.WriteLine("		/// <param name=""connectionString"">A valid connection string to the database.</param>")
		Response.WriteLine("		/// <param name=""valueMember"">name of the field to be used as a primary key.</param>")
		Response.WriteLine("		/// <param name=""displayMember"">name of the field to be used for the content display.</param>")
		Response.WriteLine("		/// <param name=""tableName"">name of the table to use to populate the control.</param>")

		If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

				Select Case Parameter.Name

					Case "@RETURN_VALUE", "@ReturnXML"

						' Nothing...

					Case Else

						Response.WriteLine( _
							"		/// <param name=""param_" + ParameterProperName + """>Value for the parameter " + _
							Parameter.Name + ".</param>" _
						)


				End Select

			Next

		Else

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				If Parameter.Name <> "@RETURN_VALUE" Then

					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Response.WriteLine( _
						"		/// <param name=""param_" + ParameterProperName + """>Value for the parameter " + _
						Parameter.Name + ".</param>" _
					)

				End If

			Next

		End If

		' The signature is built with Write rather than WriteLine. Each filtered parameter then
		' appends ", T param_P" to the same line, where T is its FullSqlTypesEquivalent, before
		' WriteLine adds the closing ") {".
		Response.Write( _
			"		public void Initialize(string connectionString, string valueMember, string displayMember" + _
			", string tableName" _
		)

		If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform special mapping conversion.
				'
				ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

				Select Case Parameter.Name

					Case "@RETURN_VALUE", "@ReturnXML"

						' Nothing...

					Case Else

						Response.Write( _
							", " + Parameter.DotNetType.FullSqlTypesEquivalent + _
							" param_" + ParameterProperName _
						)

				End Select

			Next

		Else

			For Each Parameter In StoredProcedure.Parameters

				If Parameter.Name <> "@RETURN_VALUE" Then

					'
					' Perform special mapping conversion.
					'
					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Response.Write( _
						", " + Parameter.DotNetType.FullSqlTypesEquivalent + _
						" param_" + ParameterProperName _
					)
				End If

			Next

		End If

		Response.WriteLine(") {")
		Response.WriteLine("")
		' A null connection string is rejected, but an empty one is accepted. In the debug check
		' below, an empty string falls back to the configuration file and then to the registry.
		Response.WriteLine("			if (connectionString == null) {")
		Response.WriteLine("")
		Response.WriteLine("				throw new ArgumentNullException(""connectionString"", ""connectionString can be an empty string but can not be null."");")
		Response.WriteLine("			}")
		Response.WriteLine("")
		Response.WriteLine("			this.connectionString = connectionString;")
		Response.WriteLine( _
					"			this.LastKnownConnectionType = " + _
					CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/DataClassesNamespaceName" _
					) + ".ConnectionType.ConnectionString;" _
				)
		Response.WriteLine("")
		Response.WriteLine("#if OLYMARS_DEBUG")
		' The revision check runs only when the debug symbol is defined and the OlymarsDebugCheck
		' app setting is either absent or exactly the string True. The C# string comparison is
		' case-sensitive, so values such as False or true skip it.
		Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
		Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
		Response.WriteLine("")
		Response.WriteLine("				string DebugConnectionString = connectionString;")
		Response.WriteLine("")
		' The check works on a local copy, so the stored connectionString field is never replaced
		' by a fallback value.
		Response.WriteLine("				if (DebugConnectionString.Length == 0) {")
		Response.WriteLine("")
		Response.WriteLine("					DebugConnectionString = " + _
					CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".Information.GetConnectionStringFromConfigurationFile;")
		Response.WriteLine("				}")
		Response.WriteLine("")
		' The registry lookup is tried only when the configuration file also gave an empty string.
		' If all three sources are empty, the check is skipped rather than failing.
		Response.WriteLine("				if (DebugConnectionString.Length == 0) {")
		Response.WriteLine("")
		Response.WriteLine("					DebugConnectionString = " + _
					CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".Information.GetConnectionStringFromRegistry;")
		Response.WriteLine("				}")
		Response.WriteLine("")
		Response.WriteLine("				if (DebugConnectionString.Length != 0) {")
		Response.WriteLine("")
		Response.WriteLine("					System.Data.SqlClient.SqlConnection sqlConnection = new System.Data.SqlClient.SqlConnection(DebugConnectionString);")
		Response.WriteLine("")
		Response.WriteLine("					sqlConnection.Open();")
		Response.WriteLine("")
		Response.WriteLine("					System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")
		Response.WriteLine("")
		Response.WriteLine("					sqlCommand.CommandType = System.Data.CommandType.Text;")
		' The query reads schema_ver for the sysobjects row whose name equals the procedure name,
		' with the name written into the SQL text at generation time. The connection here is
		' private to the check and is opened and closed around the single ExecuteScalar.
		Response.WriteLine("					sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" + StoredProcedure.Name + "'"";")
		Response.WriteLine("")
		Response.WriteLine("					int CurrentRevision = (int)sqlCommand.ExecuteScalar();")
		Response.WriteLine("")
		Response.WriteLine("					sqlConnection.Close();")
		Response.WriteLine("")
		' OriginalRevision is the StoredProcedure.Version value written into the class attribute
		' at generation time. A mismatch with the live schema_ver means the database now reports a
		' different revision for the procedure than the one this class was generated against.
		Response.WriteLine("					int OriginalRevision = ((" + _
					CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" + CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
		Response.WriteLine("					if (CurrentRevision != OriginalRevision) {")
		Response.WriteLine("")
		' Get_OlyMarsDebug_ErrorMessage returns text that is written straight into the generated
		' code as the exception argument, so that text must be a valid C# string expression.
		Response.WriteLine("						throw new System.InvalidOperationException(" + CommonClass.Get_OlyMarsDebug_ErrorMessage(StoredProcedure) + ");")
		Response.WriteLine("					}")
		Response.WriteLine("				}")
		Response.WriteLine("			}")
		Response.WriteLine("#endif")
		Response.WriteLine("")
		' valueMember and displayMember are stored as given. They are used only at RefreshData
		' time, as ValueMember/DisplayMember or DataValueField/DataTextField, and as the column
		' that the record-ID properties read.
		Response.WriteLine("			this.valueMember = valueMember;")
		Response.WriteLine("			this.displayMember = displayMember;")
		Response.WriteLine("			this.tableName = tableName;")
		Response.WriteLine("")

		If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

				Select Case Parameter.Name

					Case "@RETURN_VALUE", "@ReturnXML"

						' Nothing...

					Case Else

						' Each argument overwrites its field, even when it equals its SqlTypes
						' Null, so calling Initialize again replaces every earlier parameter
						' value.
						Response.WriteLine( _
							"			this.param_" + ParameterProperName + " = param_" + _
							 ParameterProperName + ";" _
						)

				End Select

			Next

		Else

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				If Parameter.Name <> "@RETURN_VALUE" Then

					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Response.WriteLine( _
						"			this.param_" + ParameterProperName + " = param_" + _
						 ParameterProperName + ";" _
					)

				End If

			Next

		End If

		Response.WriteLine("		}")
		Response.WriteLine("")

		'------------------------------------------------------
		' Define the second Initialize method.
		'------------------------------------------------------

		Response.WriteLine("		/// <summary>")
		' The second overload is the same as the first except that tableName is not a parameter,
		' so its documentation list omits tableName.
		Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the SQL Server database.")
		Response.WriteLine("		/// You also need to supply the '" + StoredProcedure.Name + "' stored procedure parameters.")
		Response.WriteLine("		/// </summary>")
		Response.WriteLine("		/// <param name=""connectionString"">A valid connection string to the database.</param>")
		Response.WriteLine("		/// <param name=""valueMember"">name of the field to be used as a primary key.</param>")
		Response.WriteLine("		/// <param name=""displayMember"">name of the field to be used for the content display.</param>")

		If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

				Select Case Parameter.Name

					Case "@RETURN_VALUE", "@ReturnXML"

						' Nothing...

					Case Else

						Response.WriteLine( _
								"		/// <param name=""param_" + ParameterProperName + """>Value for the parameter " + _
								Parameter.Name + ".</param>" _
						)

				End Select

			Next

		Else

			For Each Parameter In StoredProcedure.Parameters

				If Parameter.Name <> "@RETURN_VALUE" Then

					'
					' Perform all special mapping conversion before writing the will be code.
					'
					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Response.WriteLine( _
							"		/// <param name=""param_" + ParameterProperName + """>Value for the parameter " + _
							Parameter.Name + ".</param>" _
					)

				End If

			Next

		End If


		Response.Write( _
				"		public void Initialize(string connectionString, string valueMember, string displayMember" _
		)

		If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

				Select Case Parameter.Name

					Case "@RETURN_VALUE", "@ReturnXML"

						' Nothing...

					Case Else

						Response.Write( _
								", " + _
								Parameter.DotNetType.FullSqlTypesEquivalent + _
								" param_" + ParameterProperName _
						)

				End Select

			Next

		Else

			For Each Parameter In StoredProcedure.Parameters

				If Parameter.Name <> "@RETURN_VALUE" Then

					'
					' Perform all special mapping conversion before writing the will be code.
					'
					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Response.Write( _
							", " + _
							Parameter.DotNetType.FullSqlTypesEquivalent + _
							" param_" + _
							ParameterProperName _
					)

				End If

			Next

		End If

		Response.WriteLine(") {")
		Response.WriteLine("")
		Response.WriteLine("			if (connectionString == null) {")
		Response.WriteLine("")
		Response.WriteLine("				throw new ArgumentNullException(""connectionString"", ""connectionString can be an empty string but can not be null."");")
		Response.WriteLine("			}")
		Response.WriteLine("")
		Response.WriteLine("			this.connectionString = connectionString;")
		Response.WriteLine( _
					"			this.LastKnownConnectionType = " + _
					CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/DataClassesNamespaceName" _
					) + ".ConnectionType.ConnectionString;" _
				)
		Response.WriteLine("")
		' This is the same revision check as in the first overload; the blocks are copies and must
		' be changed together.
		Response.WriteLine("#if OLYMARS_DEBUG")
		Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
		Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
		Response.WriteLine("")
		Response.WriteLine("				string DebugConnectionString = connectionString;")
		Response.WriteLine("")
		Response.WriteLine("				if (DebugConnectionString.Length == 0) {")
		Response.WriteLine("")
		Response.WriteLine("					DebugConnectionString = " + _
					CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".Information.GetConnectionStringFromConfigurationFile;")
		Response.WriteLine("				}")
		Response.WriteLine("")
		Response.WriteLine("				if (DebugConnectionString.Length == 0) {")
		Response.WriteLine("")
		Response.WriteLine("					DebugConnectionString = " + _
					CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".Information.GetConnectionStringFromRegistry;")
		Response.WriteLine("				}")
		Response.WriteLine("")
		Response.WriteLine("				if (DebugConnectionString.Length != 0) {")
		Response.WriteLine("")
		Response.WriteLine("					System.Data.SqlClient.SqlConnection sqlConnection = new System.Data.SqlClient.SqlConnection(DebugConnectionString);")
		Response.WriteLine("")
		Response.WriteLine("					sqlConnection.Open();")
		Response.WriteLine("")
		Response.WriteLine("					System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")
		Response.WriteLine("")
		Response.WriteLine("					sqlCommand.CommandType = System.Data.CommandType.Text;")
		Response.WriteLine("					sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" + StoredProcedure.Name + "'"";")
		Response.WriteLine("")
		Response.WriteLine("					int CurrentRevision = (int)sqlCommand.ExecuteScalar();")
		Response.WriteLine("")
		Response.WriteLine("					sqlConnection.Close();")
		Response.WriteLine("")
		Response.WriteLine("					int OriginalRevision = ((" + _
					CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" + CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
		Response.WriteLine("					if (CurrentRevision != OriginalRevision) {")
		Response.WriteLine("")
		Response.WriteLine("						throw new System.InvalidOperationException(" + CommonClass.Get_OlyMarsDebug_ErrorMessage(StoredProcedure) + ");")
		Response.WriteLine("					}")
		Response.WriteLine("				}")
		Response.WriteLine("			}")
		Response.WriteLine("#endif")
		Response.WriteLine("")
		Response.WriteLine("			this.valueMember = valueMember;")
		Response.WriteLine("			this.displayMember = displayMember;")
		' This overload writes the procedure proper name as a literal. A procedure whose proper
		' name is P therefore makes tableName equal to P, and RefreshData looks up DS.Tables[P].
		Response.WriteLine("			this.tableName = """ + StoredProcedureProperName + """;")
		Response.WriteLine("")

		If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

				Select Case Parameter.Name

					Case "@RETURN_VALUE", "@ReturnXML"

						' Nothing...

					Case Else

						Response.WriteLine( _
							"			this.param_" + ParameterProperName + " = param_" + _
							 ParameterProperName + ";" _
						)

				End Select

			Next

		Else

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				If Parameter.Name <> "@RETURN_VALUE" Then

					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Response.WriteLine( _
							"			this.param_" + ParameterProperName + " = param_" + _
							 ParameterProperName + ";" _
					)

				End If

			Next

		End If

		Response.WriteLine("		}")
		Response.WriteLine("")

		'------------------------------------------------------
		' Define the third Initialize method.
		'------------------------------------------------------

		Response.WriteLine("		/// <summary>")
		' The third overload is the counterpart of the first for a caller-supplied SqlConnection.
		' Afterwards LastKnownConnectionType is SqlConnection, so the ConnectionString property
		' throws.
		Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the SQL Server database.")
		Response.WriteLine("		/// You also need to supply the '" + StoredProcedure.Name + "' stored procedure parameters.")
		Response.WriteLine("		/// </summary>")
		Response.WriteLine("		/// <param name=""sqlConnection"">A valid SqlConnection object. If it is not opened, it will be opened when used then closed again after the job is done.</param>")
		Response.WriteLine("		/// <param name=""valueMember"">name of the field to be used as a primary key.</param>")
		Response.WriteLine("		/// <param name=""displayMember"">name of the field to be used for the content display.</param>")
		Response.WriteLine("		/// <param name=""tableName"">name of the table to use to populate the control.</param>")

		If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

				Select Case Parameter.Name

					Case "@RETURN_VALUE", "@ReturnXML"

						' Nothing...

					Case Else

						Response.WriteLine( _
							"		/// <param name=""param_" + ParameterProperName + """>Value for the parameter " + _
							Parameter.Name + ".</param>" _
						)

				End Select

			Next

		Else

			For Each Parameter In StoredProcedure.Parameters

				If Parameter.Name <> "@RETURN_VALUE" Then

					'
					' Perform all special mapping conversion before writing the will be code.
					'
					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Response.WriteLine( _
						"		/// <param name=""param_" + ParameterProperName + """>Value for the parameter " + _
						Parameter.Name + ".</param>" _
					)

				End If

			Next

		End If

		Response.Write( _
			"		public void Initialize(System.Data.SqlClient.SqlConnection sqlConnection, string valueMember, string displayMember" + _
			", string tableName" _
		)

		If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

				Select Case Parameter.Name

					Case "@RETURN_VALUE", "@ReturnXML"

						' Nothing...

					Case Else

						Response.Write( _
							", " + _
							Parameter.DotNetType.FullSqlTypesEquivalent + _
							" param_" + _
							ParameterProperName _
						)

				End Select

			Next

		Else

			For Each Parameter In StoredProcedure.Parameters

				If Parameter.Name <> "@RETURN_VALUE" Then

					'
					' Perform all special mapping conversion before writing the will be code.
					'
					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Response.Write( _
						", " + _
						Parameter.DotNetType.FullSqlTypesEquivalent + _
						" param_" + _
						ParameterProperName _
					)

				End If

			Next

		End If

		Response.WriteLine(") {")
		Response.WriteLine("")
		' The SqlConnection overloads store the caller's connection object as is and do not open
		' it; only the debug check below may open and close it.
		Response.WriteLine("			this.sqlConnection = sqlConnection;")
		Response.WriteLine( _
					"			this.LastKnownConnectionType = " + _
					CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/DataClassesNamespaceName" _
					) + ".ConnectionType.SqlConnection;" _
				)
		Response.WriteLine("")
		Response.WriteLine("#if OLYMARS_DEBUG")
		Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
		Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
		Response.WriteLine("")
		' NotAlreadyOpened records whether the check opened the caller's connection, and the
		' connection is closed again only in that case. A connection that was passed in already
		' open is left open.
		Response.WriteLine("				bool NotAlreadyOpened = false;")
		Response.WriteLine("				if (sqlConnection.State == System.Data.ConnectionState.Closed) {")
		Response.WriteLine("")
		Response.WriteLine("					NotAlreadyOpened = true;")
		Response.WriteLine("					sqlConnection.Open();")
		Response.WriteLine("				}")
		Response.WriteLine("")
		Response.WriteLine("				System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")
		Response.WriteLine("")
		Response.WriteLine("				sqlCommand.CommandType = System.Data.CommandType.Text;")
		Response.WriteLine("				sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" + StoredProcedure.Name + "'"";")
		Response.WriteLine("")
		Response.WriteLine("				int CurrentRevision = (int)sqlCommand.ExecuteScalar();")
		Response.WriteLine("")
		Response.WriteLine("				if (NotAlreadyOpened) {")
		Response.WriteLine("")
		Response.WriteLine("					sqlConnection.Close();")
		Response.WriteLine("				}")
		Response.WriteLine("")
		Response.WriteLine("				int OriginalRevision = ((" + _
					CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" + CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
		Response.WriteLine("				if (CurrentRevision != OriginalRevision) {")
		Response.WriteLine("")
		Response.WriteLine("					throw new System.InvalidOperationException(" + CommonClass.Get_OlyMarsDebug_ErrorMessage(StoredProcedure) + ");")
		Response.WriteLine("				}")
		Response.WriteLine("			}")
		Response.WriteLine("#endif")
		Response.WriteLine("")
		Response.WriteLine("			this.valueMember = valueMember;")
		Response.WriteLine("			this.displayMember = displayMember;")
		Response.WriteLine("			this.tableName = tableName;")
		Response.WriteLine("")

		If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

				Select Case Parameter.Name

					Case "@RETURN_VALUE", "@ReturnXML"

						' Nothing...

					Case Else

						Response.WriteLine( _
							"			this.param_" + ParameterProperName + " = param_" + _
							 ParameterProperName + ";" _
						)

				End Select

			Next

		Else

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				If Parameter.Name <> "@RETURN_VALUE" Then

					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Response.WriteLine( _
						"			this.param_" + ParameterProperName + " = param_" + _
						 ParameterProperName + ";" _
					)

				End If

			Next

		End If

		Response.WriteLine("		}")
		Response.WriteLine("")

		'------------------------------------------------------
		' Define the fourth Initialize method.
		'------------------------------------------------------

		Response.WriteLine("		/// <summary>")
		' The fourth overload is the SqlConnection counterpart of the second and fixes tableName
		' to the procedure proper name.
		Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the SQL Server database.")
		Response.WriteLine("		/// You also need to supply the '" + StoredProcedure.Name + "' stored procedure parameters.")
		Response.WriteLine("		/// </summary>")
		Response.WriteLine("		/// <param name=""sqlConnection"">A valid SqlConnection object. If it is not opened, it will be opened when used then closed again after the job is done.</param>")
		Response.WriteLine("		/// <param name=""valueMember"">name of the field to be used as a primary key.</param>")
		Response.WriteLine("		/// <param name=""displayMember"">name of the field to be used for the content display.</param>")

		If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

				Select Case Parameter.Name

					Case "@RETURN_VALUE", "@ReturnXML"

						' Nothing...

					Case Else

						Response.WriteLine( _
							"		/// <param name=""param_" + ParameterProperName + """>Value for the parameter " + _
							Parameter.Name + ".</param>" _
						)

				End Select

			Next

		Else

			For Each Parameter In StoredProcedure.Parameters

				If Parameter.Name <> "@RETURN_VALUE" Then

					'
					' Perform all special mapping conversion before writing the will be code.
					'
					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Response.WriteLine( _
						"		/// <param name=""param_" + ParameterProperName + """>Value for the parameter " + _
						Parameter.Name + ".</param>" _
					)

				End If

			Next

		End If

		Response.Write( _
				"		public void Initialize(System.Data.SqlClient.SqlConnection sqlConnection, string valueMember, string displayMember" _
		)

		If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

				Select Case Parameter.Name

					Case "@RETURN_VALUE", "@ReturnXML"

						' Nothing...

					Case Else

						Response.Write( _
								", " + _
								Parameter.DotNetType.FullSqlTypesEquivalent + _
								" param_" + _
								ParameterProperName _
						)

				End Select

			Next

		Else

			For Each Parameter In StoredProcedure.Parameters

				If Parameter.Name <> "@RETURN_VALUE" Then

					'
					' Perform all special mapping conversion before writing the will be code.
					'
					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Response.Write( _
							", " + _
							Parameter.DotNetType.FullSqlTypesEquivalent + _
							" param_" + _
							ParameterProperName _
					)

				End If

			Next

		End If

		Response.WriteLine(") {")
		Response.WriteLine("")
		Response.WriteLine("			this.sqlConnection = sqlConnection;")
		Response.WriteLine( _
					"			this.LastKnownConnectionType = " + _
					CommonClass.GetNamespaceName( _
											Application, Source, _
											"Olymars/DataClassesNamespaceName" _
					) + ".ConnectionType.SqlConnection;" _
				)
		Response.WriteLine("")
		Response.WriteLine("#if OLYMARS_DEBUG")
		Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
		Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
		Response.WriteLine("")
		Response.WriteLine("				bool NotAlreadyOpened = false;")
		Response.WriteLine("				if (sqlConnection.State == System.Data.ConnectionState.Closed) {")
		Response.WriteLine("")
		Response.WriteLine("					NotAlreadyOpened = true;")
		Response.WriteLine("					sqlConnection.Open();")
		Response.WriteLine("				}")
		Response.WriteLine("")
		Response.WriteLine("				System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")
		Response.WriteLine("")
		Response.WriteLine("				sqlCommand.CommandType = System.Data.CommandType.Text;")
		Response.WriteLine("				sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" + StoredProcedure.Name + "'"";")
		Response.WriteLine("")
		Response.WriteLine("				int CurrentRevision = (int)sqlCommand.ExecuteScalar();")
		Response.WriteLine("")
		Response.WriteLine("				if (NotAlreadyOpened) {")
		Response.WriteLine("")
		Response.WriteLine("					sqlConnection.Close();")
		Response.WriteLine("				}")
		Response.WriteLine("")
		Response.WriteLine("				int OriginalRevision = ((" + _
					CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" + CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
		Response.WriteLine("				if (CurrentRevision != OriginalRevision) {")
		Response.WriteLine("")
		Response.WriteLine("					throw new System.InvalidOperationException(" + CommonClass.Get_OlyMarsDebug_ErrorMessage(StoredProcedure) + ");")
		Response.WriteLine("				}")
		Response.WriteLine("			}")
		Response.WriteLine("#endif")
		Response.WriteLine("")
		Response.WriteLine("			this.valueMember = valueMember;")
		Response.WriteLine("			this.displayMember = displayMember;")
		Response.WriteLine("			this.tableName = """ + StoredProcedureProperName + """;")
		Response.WriteLine("")


		If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

				Select Case Parameter.Name

					Case "@RETURN_VALUE", "@ReturnXML"

						' Nothing...

					Case Else

						Response.WriteLine( _
							"			this.param_" + ParameterProperName + " = param_" + _
							 ParameterProperName + ";" _
						)

				End Select

			Next

		Else

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				If Parameter.Name <> "@RETURN_VALUE" Then

					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Response.WriteLine( _
						"			this.param_" + ParameterProperName + " = param_" + _
						 ParameterProperName + ";" _
					)

				End If

			Next

		End If

		Response.WriteLine("		}")
		Response.WriteLine("")

		'------------------------------------------------------
		' Complete by the RefreshData and SetCheckState methods.
		'------------------------------------------------------

		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Load or reloads the chosen resultset returned by the stored procedure.")
		Response.WriteLine("		/// In order to successfully call this method, you need to call first the Initialize method.")
		Response.WriteLine("		/// </summary>")
		' In the overload chain, the argumentless and paged overloads delegate to the
		' three-argument form. They pass -1, -1 or the caller's startRecord and maxRecords, which
		' reach SP.Execute unchanged.
		Response.WriteLine("		public void RefreshData() {")
		Response.WriteLine("")

		If ClassName = "CheckedListBox" Or ClassName = "CheckBoxList" Then

			' For the check-list classes an empty object array is passed instead of null. These
			' classes also have an ArrayList overload of the same arity, so a bare null would make
			' the C# call ambiguous. For the other classes the object PrimaryKey overload is the
			' only match.
			Response.WriteLine("			this.RefreshData(new object[0], -1, -1);")

		Else

			Response.WriteLine("			this.RefreshData(null, -1, -1);")

		End If

		Response.WriteLine("		}")
		Response.WriteLine("")

		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Load or reloads a subset of the chosen resultset returned by the stored procedure.")
		Response.WriteLine("		/// In order to successfully call this method, you need to call first the Initialize method.")
		Response.WriteLine("		/// </summary>")
		Response.WriteLine("		/// <param name=""startRecord"">The zero-based record number to start with.</param>")
		Response.WriteLine("		/// <param name=""maxRecords"">The maximum number of records to retrieve.</param>")
		Response.WriteLine("		public void RefreshData(int startRecord, int maxRecords) {")
		Response.WriteLine("")

		If ClassName = "CheckedListBox" Or ClassName = "CheckBoxList" Then

			Response.WriteLine("			this.RefreshData(new object[0], startRecord, maxRecords);")

		Else

			Response.WriteLine("			this.RefreshData(null, startRecord, maxRecords);")

		End If

		Response.WriteLine("		}")
		Response.WriteLine("")

		If ClassName = "CheckedListBox" Or ClassName = "CheckBoxList" Then

			Response.WriteLine("		/// <summary>")
			Response.WriteLine("		/// Load or reloads the chosen resultset returned by the stored procedure.")
			Response.WriteLine("		/// In order to successfully call this method, you need to call first the Initialize method.")
			Response.WriteLine("		/// </summary>")
			Response.WriteLine("		/// <param name=""ArrayOf_PrimaryKeys"">Primary keys of the records you want to be checked by default.</param>")
			' ArrayList overloads exist only for the check-list classes. They convert their
			' argument to object[] and funnel into the array overloads.
			Response.WriteLine("		public void RefreshData(System.Collections.ArrayList ArrayOf_PrimaryKeys) {")
			Response.WriteLine("")
			Response.WriteLine("			this.RefreshData(ArrayOf_PrimaryKeys, -1, -1);")
			Response.WriteLine("		}")
			Response.WriteLine("")

			Response.WriteLine("		/// <summary>")
			Response.WriteLine("		/// Load or reloads a subset of the chosen resultset returned by the stored procedure.")
			Response.WriteLine("		/// You can specify which record you want to be checked by default.")
			Response.WriteLine("		/// </summary>")
			Response.WriteLine("		/// <param name=""ArrayOf_PrimaryKeys"">Primary keys of the records you want to be checked by default.</param>")
			Response.WriteLine("		/// <param name=""startRecord"">The zero-based record number to start with.</param>")
			Response.WriteLine("		/// <param name=""maxRecords"">The maximum number of records to retrieve.</param>")
			Response.WriteLine("		public void RefreshData(System.Collections.ArrayList ArrayOf_PrimaryKeys, int startRecord, int maxRecords) {")
			Response.WriteLine("")
			' A null or empty ArrayList goes to RefreshData(startRecord, maxRecords), which ends
			' in the empty object[] path. Otherwise the items are copied in order into an
			' object[], so a list {5, 9} becomes the array [5, 9] for the three-argument overload.
			Response.WriteLine("			if (ArrayOf_PrimaryKeys != null && ArrayOf_PrimaryKeys.Count > 0) {")
			Response.WriteLine("")
			Response.WriteLine("				object[] typedArray = new object[ArrayOf_PrimaryKeys.Count];")
			Response.WriteLine("				int index = 0;")
			Response.WriteLine("				foreach(object item in ArrayOf_PrimaryKeys) {")
			Response.WriteLine("")
			Response.WriteLine("					typedArray[index] = item;")
			Response.WriteLine("					index++;")
			Response.WriteLine("				}")
			Response.WriteLine("				this.RefreshData(typedArray, startRecord, maxRecords);")
			Response.WriteLine("			}")
			Response.WriteLine("			else {")
			Response.WriteLine("")
			Response.WriteLine("				this.RefreshData(startRecord, maxRecords);")
			Response.WriteLine("			}")
			Response.WriteLine("		}")
			Response.WriteLine("")

		End If

		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Load or reloads the chosen resultset returned by the stored procedure.")
		Response.WriteLine("		/// In order to successfully call this method, you need to call first the Initialize method.")
		Response.WriteLine("		/// </summary>")

		If ClassName = "CheckedListBox" Or ClassName = "CheckBoxList" Then

			Response.WriteLine("		/// <param name=""ArrayOf_PrimaryKeys"">Primary keys of the records you want to be checked by default.</param>")
			' Without paging arguments this overload passes -1, -1. The check-list variant takes
			' the keys to check; the other variant takes a single key to select.
			Response.WriteLine("		public void RefreshData(object[] ArrayOf_PrimaryKeys) {")
			Response.WriteLine("")
			Response.WriteLine("			this.RefreshData(ArrayOf_PrimaryKeys, -1, -1);")

		Else

			Response.WriteLine("		/// <param name=""PrimaryKey"">Primary key of the record you want to be selected by default.</param>")
			Response.WriteLine("		public void RefreshData(object PrimaryKey) {")
			Response.WriteLine("")
			Response.WriteLine("			this.RefreshData(PrimaryKey, -1, -1);")

		End If

		Response.WriteLine("		}")
		Response.WriteLine("")

		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Load or reloads a subset of the chosen resultset returned by the stored procedure.")
		Response.WriteLine("		/// You can specify which record you want to be checked by default.")
		Response.WriteLine("		/// </summary>")

		If ClassName = "CheckedListBox" Or ClassName = "CheckBoxList" Then

			Response.WriteLine("		/// <param name=""ArrayOf_PrimaryKeys"">Primary keys of the records you want to be checked by default.</param>")

			Response.WriteLine("		/// <param name=""startRecord"">The zero-based record number to start with.</param>")
			Response.WriteLine("		/// <param name=""maxRecords"">The maximum number of records to retrieve.</param>")
			' The three-argument form is the only one that executes the procedure, and every other
			' RefreshData overload ends here. Its key argument is object[] for the check-list
			' classes and a single object otherwise, which decides the selection step after
			' binding.
			Response.WriteLine("		public void RefreshData(object[] ArrayOf_PrimaryKeys, int startRecord, int maxRecords) {")

		Else

			Response.WriteLine("		/// <param name=""PrimaryKey"">Primary key of the record you want to be selected by default.</param>")
			Response.WriteLine("		/// <param name=""startRecord"">The zero-based record number to start with.</param>")
			Response.WriteLine("		/// <param name=""maxRecords"">The maximum number of records to retrieve.</param>")
			Response.WriteLine("		public void RefreshData(object PrimaryKey, int startRecord, int maxRecords) {")

		End If

		Response.WriteLine("")
		' The None guard makes any RefreshData before Initialize throw InvalidOperationException
		' instead of running without a connection.
		Response.WriteLine("			if (this.LastKnownConnectionType == " + _
					CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".ConnectionType.None) {")
		Response.WriteLine("")
		Response.WriteLine("				throw new InvalidOperationException(""You must call the 'Initialize' method before calling this method."");")
		Response.WriteLine("			}")
		Response.WriteLine("")
		' A new Params instance is created on every call and becomes the field value, so
		' SP_Parameter always reflects the latest refresh.
		Response.WriteLine("			this.param = new Params." + CommonClass.GetProperName(StoredProcedureProperName, True) + "();")
		Response.WriteLine("")
		' The switch has no default case, and None cannot reach it because of the guard above.
		' Each case hands the stored string or SqlConnection to SetUpConnection.
		Response.WriteLine("			switch (this.LastKnownConnectionType) {")
		Response.WriteLine("")
		Response.WriteLine(" 				case " + _
					CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".ConnectionType.ConnectionString:")
		Response.WriteLine("					this.param.SetUpConnection(this.connectionString);")
		Response.WriteLine("					break;")
		Response.WriteLine("")
		Response.WriteLine(" 				case " + _
					CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + ".ConnectionType.SqlConnection:")
		Response.WriteLine("					this.param.SetUpConnection(this.sqlConnection);")
		Response.WriteLine("					break;")
		Response.WriteLine("			}")
		Response.WriteLine("")

		If ReturnType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpNone Then

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

				Select Case Parameter.Name

					Case "@RETURN_VALUE", "@ReturnXML"

						' Nothing...

					Case Else

						Response.WriteLine("")
						' Only fields that are not SqlTypes Null are copied. A parameter left at
						' Null, by default or because Null was passed to Initialize, keeps
						' whatever value a new Params instance starts with. GetParameterName
						' supplies the property name on the Params class.
						Response.WriteLine("			if (!this.param_" + ParameterProperName + ".IsNull) {")
						Response.WriteLine("")
						Response.WriteLine("				this.param." + CommonClass.GetParameterName(Parameter) + " = this.param_" + ParameterProperName + ";")
						Response.WriteLine("			}")
						Response.WriteLine("")

				End Select

			Next

		Else

			For Each Parameter In StoredProcedure.Parameters

				'
				' Perform all special mapping conversion before writing the will be code.
				'
				If Parameter.Name <> "@RETURN_VALUE" Then

					ParameterProperName = CommonClass.GetProperName(Parameter.Name.Substring(1), False)

					Response.WriteLine("")
					Response.WriteLine("			if (!this.param_" + ParameterProperName + ".IsNull) {")
					Response.WriteLine("")
					Response.WriteLine("				this.param." + CommonClass.GetParameterName(Parameter) + " = this.param_" + ParameterProperName + ";")
					Response.WriteLine("			}")
					Response.WriteLine("")

				End If

			Next

		End If

		Response.WriteLine("")
		' DS starts null and is filled through the ref argument of Execute, together with param. A
		' true result leads to binding; false leads to disposing SP and throwing a
		' CustomException.
		Response.WriteLine("			System.Data.DataSet DS = null;")
		Response.WriteLine("			")
		' SPs.X and Params.X resolve through the aliases written at the top of the file, with X
		' computed by the same GetProperName call in both places.
		Response.WriteLine("			SPs." + CommonClass.GetProperName(StoredProcedureProperName, True) + " SP = new SPs." + CommonClass.GetProperName(StoredProcedureProperName, True) + "();")
		Response.WriteLine("			if (SP.Execute(ref this.param, ref DS, startRecord, maxRecords)) {")
		Response.WriteLine("")

		If Context = "Windows" Then

			' BeginUpdate holds off repainting while the data source and members change, and the
			' EndUpdate at the end of the success branch pairs with it. bindingInProgress covers
			' only the three binding assignments.
			Response.WriteLine("				this.BeginUpdate();")
			Response.WriteLine("				this.bindingInProgress = true;")

		End If

		' DS.Tables is indexed by the stored tableName, so that name must match one of the tables
		' in the returned DataSet. Binding the DefaultView makes each Windows item a DataRowView,
		' which the record-ID properties and SetRecordsCheckState cast to.
		Response.WriteLine("				this.DataSource = DS.Tables[this.tableName].DefaultView;")

		If Context = "Windows" Then
			Response.WriteLine("				this.ValueMember = this.valueMember;")
			Response.WriteLine("				this.DisplayMember = this.displayMember;")
			Response.WriteLine("				this.bindingInProgress = false;")
		Else
			' Web controls use DataValueField and DataTextField, and DataBind is called only when
			' doDataBindAfterRefreshData is true; otherwise binding is left to the page.
			Response.WriteLine("				this.DataValueField = this.valueMember;")
			Response.WriteLine("				this.DataTextField = this.displayMember;")
			Response.WriteLine("				if (this.doDataBindAfterRefreshData) {")
			Response.WriteLine("")
			Response.WriteLine("					this.DataBind();")
			Response.WriteLine("				}")
		End If

		Response.WriteLine("")

		If ClassName = "CheckedListBox" Then

			' After binding, a non-empty key array checks the matching rows. An empty or null
			' array instead raises OnSelectedIndexChanged once for the new contents, since nothing
			' is checked.
			Response.WriteLine("				if (ArrayOf_PrimaryKeys != null && ArrayOf_PrimaryKeys.Length > 0) {")
			Response.WriteLine("")
			Response.WriteLine("					this.SetRecordsCheckState(ArrayOf_PrimaryKeys, System.Windows.Forms.CheckState.Checked);")
			Response.WriteLine("				}")
			Response.WriteLine("				else {")
			Response.WriteLine("")
			Response.WriteLine("					base.OnSelectedIndexChanged(EventArgs.Empty);")
			Response.WriteLine("				}")
		ElseIf ClassName = "CheckBoxList" Then
			' Here even an empty array reaches SetRecordsChecked, which calls ClearSelection
			' first, so a RefreshData with no keys leaves every box unchecked.
			Response.WriteLine("				if (ArrayOf_PrimaryKeys != null) {")
			Response.WriteLine("")
			Response.WriteLine("					this.SetRecordsChecked(ArrayOf_PrimaryKeys, true);")
			Response.WriteLine("				}")
		Else

			If Context = "Windows" Then

				' A non-null key is applied through SelectedValue, which selects the item whose
				' ValueMember column equals it. A null key raises OnSelectedIndexChanged instead,
				' once per refresh.
				Response.WriteLine("				if (PrimaryKey != null) {")
				Response.WriteLine("")
				Response.WriteLine("					this.SelectedValue = PrimaryKey;")
				Response.WriteLine("				}")
				Response.WriteLine("				else {")
				Response.WriteLine("")
				Response.WriteLine("					base.OnSelectedIndexChanged(EventArgs.Empty);")
				Response.WriteLine("				}")

			Else

				Response.WriteLine("				if (PrimaryKey != null)")
				Response.WriteLine("				{")
				' FindByValue compares strings, so the key goes through Convert.ToString first;
				' the number 42 is looked up as the text 42. No match leaves the selection as it
				' was. The lookup sees only items already in Items, which DataBind fills, so it
				' finds none of the new rows when DoDataBindAfterRefreshData is false.
				Response.WriteLine("					System.Web.UI.WebControls.ListItem listItem = this.Items.FindByValue(Convert.ToString(PrimaryKey));")
				Response.WriteLine("")
				Response.WriteLine("					if (listItem != null) {")
				Response.WriteLine("")
				Response.WriteLine("						listItem.Selected = true;")
				Response.WriteLine("					}")
				Response.WriteLine("				}")

			End If

		End If

		Response.WriteLine("")

		If Context = "Windows" Then
			' EndUpdate closes the BeginUpdate opened at the start of this branch, and SP is
			' disposed only after the items and selection are fully set.
			Response.WriteLine("				this.EndUpdate();")
			Response.WriteLine("				SP.Dispose();")
		End If

		Response.WriteLine("			}")
		Response.WriteLine("")
		Response.WriteLine("			else {")
		Response.WriteLine("")
		' On failure SP is disposed before throwing. CustomException receives the current param
		' together with the generated class name and RefreshData, so the error identifies both the
		' control and the method. No binding takes place on this path.
		Response.WriteLine("				SP.Dispose();")
		Response.WriteLine("				throw new " + _
					CommonClass.GetNamespaceName( _
										Application, Source, _
										"Olymars/DataClassesNamespaceName" _
					) + _
					".CustomException(this.param, """ + _
					CommonClass.GetProperName( _
						(ContextPrefix + ClassName + "Custom_" + _
						CommonClass.GetProperName(StoredProcedure.Name, False)), True _
					) + """, ""RefreshData"");")
		Response.WriteLine("			}")
		Response.WriteLine("")
		Response.WriteLine("		}")

		'
		' Only "CheckedListBox" class support checked item in Windows mode.
		'
		If Context = "Windows" And ClassName = "CheckedListBox" Then

			' The check-state helpers are generated only for the Windows CheckedListBox and the
			' Web CheckBoxList; the other classes get none.
			Response.WriteLine("")
			Response.WriteLine("		/// <summary>")
			Response.WriteLine("		/// Sets all records to a given System.Windows.Forms.CheckState value.")
			Response.WriteLine("		/// </summary>")
			Response.WriteLine("		/// <param name=""value"">One of the System.Windows.Forms.CheckState values.</param>")
			' SetAllRecordsCheckState applies one CheckState to each index in Items order. Unlike
			' SetRecordsCheckState, it leaves internalItemCheckStateUpdateInProgress false during
			' its calls.
			Response.WriteLine("		public void SetAllRecordsCheckState(System.Windows.Forms.CheckState value) {")
			Response.WriteLine("")
			Response.WriteLine("			for (int index=0; index < this.Items.Count; index++) {")
			Response.WriteLine("			")
			Response.WriteLine("				this.SetItemCheckState(index, value);")
			Response.WriteLine("			}")
			Response.WriteLine("		}")
			Response.WriteLine("		")
			Response.WriteLine("		/// <summary>")
			Response.WriteLine("		/// Sets the supplied collection records to a System.Windows.Forms.CheckState value.")
			Response.WriteLine("		/// </summary>")
			Response.WriteLine("		/// <param name=""ArrayOf_PrimaryKeys"">Primary keys of the records to set the check state for.</param>")
			Response.WriteLine("		/// <param name=""value"">One of the System.Windows.Forms.CheckState values.</param>")
			' The ArrayList overload copies the keys in order into an object[] and delegates; a
			' null or empty list does nothing.
			Response.WriteLine("		public void SetRecordsCheckState(System.Collections.ArrayList ArrayOf_PrimaryKeys, System.Windows.Forms.CheckState value) {")
			Response.WriteLine("		")
			Response.WriteLine("			if (ArrayOf_PrimaryKeys != null && ArrayOf_PrimaryKeys.Count > 0) {")
			Response.WriteLine("")
			Response.WriteLine("				object[] typedArray = new object[ArrayOf_PrimaryKeys.Count];")
			Response.WriteLine("				int index = 0;")
			Response.WriteLine("				foreach(object item in ArrayOf_PrimaryKeys) {")
			Response.WriteLine("")
			Response.WriteLine("					typedArray[index] = item;")
			Response.WriteLine("					index++;")
			Response.WriteLine("				}")
			Response.WriteLine("				this.SetRecordsCheckState(typedArray, value);")
			Response.WriteLine("			}")
			Response.WriteLine("		}")
			Response.WriteLine("		")
			Response.WriteLine("		/// <summary>")
			Response.WriteLine("		/// Sets the supplied collection records to a System.Windows.Forms.CheckState value.")
			Response.WriteLine("		/// </summary>")
			Response.WriteLine("		/// <param name=""ArrayOf_PrimaryKeys"">Primary keys of the records to set the check state for.</param>")
			Response.WriteLine("		/// <param name=""value"">One of the System.Windows.Forms.CheckState values.</param>")
			Response.WriteLine("		public void SetRecordsCheckState(object[] ArrayOf_PrimaryKeys, System.Windows.Forms.CheckState value) {")
			Response.WriteLine("		")
			Response.WriteLine("			if (ArrayOf_PrimaryKeys != null && ArrayOf_PrimaryKeys.Length > 0) {")
			Response.WriteLine("")
			' The flag is true for the whole loop, so each ItemCheck raised by these
			' SetItemCheckState calls sees InternalItemCheckStateUpdateInProgress as true.
			Response.WriteLine("				this.internalItemCheckStateUpdateInProgress = true;")
			Response.WriteLine("")
			Response.WriteLine("				foreach (object PrimaryKey in ArrayOf_PrimaryKeys) {")
			Response.WriteLine("")
			Response.WriteLine("					for (int index = 0; index < this.Items.Count; index++) {")
			Response.WriteLine("")
			' Each key is matched by a linear scan of Items that stops at the first row whose
			' valueMember column Equals it, so with duplicate key values only the first row
			' changes. Keys {3, 7} over 10 items cost up to 20 comparisons. Equals on boxed values
			' also compares types, so a boxed int key does not match a boxed long column value of
			' the same number.
			Response.WriteLine("						object currentPrimaryKey = ((System.Data.DataRowView)this.Items[index]).Row[this.valueMember];")
			Response.WriteLine("						if (currentPrimaryKey.Equals(PrimaryKey)) {")
			Response.WriteLine("						")
			Response.WriteLine("							this.SetItemCheckState(index, value);")
			Response.WriteLine("							break;")
			Response.WriteLine("						}")
			Response.WriteLine("					}")
			Response.WriteLine("				}")
			Response.WriteLine("")
			Response.WriteLine("				this.internalItemCheckStateUpdateInProgress = false;")
			Response.WriteLine("			}")
			Response.WriteLine("		}")
		ElseIf Context = "Web" And ClassName = "CheckBoxList" Then

			' The Web CheckBoxList gets the matching pair of helpers, using a bool and
			' ListItem.Selected in place of a CheckState.
			Response.WriteLine("		/// <summary>")
			Response.WriteLine("		/// Sets the supplied collection records to a given selected status.")
			Response.WriteLine("		/// </summary>")
			Response.WriteLine("		/// <param name=""ArrayOf_PrimaryKeys"">Primary keys of the records to set the check state for.</param>")
			Response.WriteLine("		/// <param name=""value"">True if the records must be checked. Otherwise False.</param>")
			Response.WriteLine("		public void SetRecordsChecked(System.Collections.ArrayList ArrayOf_PrimaryKeys, bool value) {")
			Response.WriteLine("		")
			Response.WriteLine("			if (ArrayOf_PrimaryKeys != null && ArrayOf_PrimaryKeys.Count > 0) {")
			Response.WriteLine("")
			Response.WriteLine("				object[] typedArray = new object[ArrayOf_PrimaryKeys.Count];")
			Response.WriteLine("				int index = 0;")
			Response.WriteLine("				foreach(object item in ArrayOf_PrimaryKeys) {")
			Response.WriteLine("")
			Response.WriteLine("					typedArray[index] = item;")
			Response.WriteLine("					index++;")
			Response.WriteLine("				}")
			' A null or empty ArrayList returns without calling the array overload, so, unlike an
			' empty object[], it does not clear the current checks.
			Response.WriteLine("				this.SetRecordsChecked(typedArray, value);")
			Response.WriteLine("			}")
			Response.WriteLine("		}")
			Response.WriteLine("")
			Response.WriteLine("		/// <summary>")
			Response.WriteLine("		/// Sets the supplied collection records to a given selected status.")
			Response.WriteLine("		/// </summary>")
			Response.WriteLine("		/// <param name=""ArrayOf_PrimaryKeys"">Primary keys of the records to set the check state for.</param>")
			Response.WriteLine("		/// <param name=""value"">True if the records must be checked. Otherwise False.</param>")
			Response.WriteLine("		public void SetRecordsChecked(object[] ArrayOf_PrimaryKeys, bool value) {")
			Response.WriteLine("")
			' ClearSelection runs first, so the call replaces the checked set rather than adding
			' to it. With value true only the listed keys end up checked; with value false every
			' box ends up unchecked. Keys are matched through PrimaryKey.ToString() against
			' ListItem values, and unknown keys are ignored.
			Response.WriteLine("			this.ClearSelection();")
			Response.WriteLine("")
			Response.WriteLine("			if (ArrayOf_PrimaryKeys != null) {")
			Response.WriteLine("")
			Response.WriteLine("				foreach (object PrimaryKey in ArrayOf_PrimaryKeys) {")
			Response.WriteLine("")
			Response.WriteLine("					System.Web.UI.WebControls.ListItem listItem = this.Items.FindByValue(PrimaryKey.ToString());")
			Response.WriteLine("					if (listItem != null) {")
			Response.WriteLine("")
			Response.WriteLine("						listItem.Selected = value;")
			Response.WriteLine("					}")
			Response.WriteLine("				}")
			Response.WriteLine("			}")
			Response.WriteLine("		}")

		End If

		' The class and namespace braces are closed here, so any further generated member must be
		' written before these two lines.
		Response.WriteLine("	}")
		Response.WriteLine("}")
	End Sub

End Class
