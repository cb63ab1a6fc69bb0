' Generates the C# source of a custom list or grid control bound to one stored procedure's
' resultset, and writes it line by line to Response. The single method first turns away procedures
' that return no resultset or that FindRelatedTable classifies as SpSelect or SpDisplay. It then
' picks the namespace, base class and file radical from the ClassName and Context pair. The
' emitted class holds connection state and one SqlTypes field per kept procedure parameter. It
' exposes Initialize overloads that fill that state, and a RefreshData pair that runs the
' generated stored procedure wrapper and binds one table of the returned DataSet. Every emitted
' member that names parameters applies the same parameter filter, because each one refers to
' fields declared once near the top of the class.
Imports Olymars.Executor
Imports Olymars.SqlDbScan
Imports Olymars.SqlDbScan.Enumerations
Imports BuiltInGroupsExtension
Imports BuiltInGroupsExtension.CommonClass
Imports System.Runtime.InteropServices

#Region " Group4 class "

Partial Public Class Group4

#Region " CreateDataGridLike method "

    ''' <summary>
    ''' For a rejected procedure, the method only sets the template status and writes nothing.
    ''' Otherwise everything written to Response forms one complete C# compilation unit, so the
    ''' namespace and class braces opened early stay open until the last two WriteLine calls.
    ''' Context is tested only against "Web" in the If statements, so any other value is handled
    ''' like "Windows" there. ClassName is written verbatim after a framework namespace, so it must
    ''' be the name of a real control type in that framework.
    ''' </summary>
    Private Sub CreateDataGridLike(ByVal StoredProcedure as StoredProcedure, ByVal Context As String, ByVal ClassName As String)

        '***************************************************************************
        '*
        '* Verify if the stored procedure returns one or more resultsets.
        '*
        '***************************************************************************
        If StoredProcedureReturnsResultset(StoredProcedure) = False Then

            'The stored procedure doesn't return a recordset.

            Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Positive_DoNotTry_DoNotIgnore_LogError
            ' The status code and message are both set before Exit Sub, and nothing has been
            ' written to Response yet, so a procedure turned away here leaves no partial output
            ' behind. String.Format places the procedure name in {0}.
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' stored procedure is not known as returning any resultset. If you know that this procedure returns one or more resultsets, you can set the following special extended property: Olymars/KnownToReturnResultset=True and rerun this template. At this time, no code has been generated.", StoredProcedure.Name)
            Exit Sub
        End If

        ' Declared without a value and passed to FindRelatedTable. It is read right after that
        ' call, so the two rejections below and every later SpNone test depend on what the call
        ' leaves in it.
        Dim SqlObjectType As SqlObjectType
        Dim Param As Parameter

        ' Table is used only when the DataKeyField line is emitted for Web DataGrid or DataList
        ' controls whose procedure type is not SpNone. There it supplies the name of the first
        ' primary key column.
        Dim Table As Table = FindRelatedTable(Application, StoredProcedure, SqlObjectType)

        ' Once SpSelect and SpDisplay have both exited, the remaining procedure types are SpNone
        ' and anything else. From here on the method keeps branching on SpNone versus not SpNone,
        ' for the parameter filter, the data-key overloads and the source of DataKeyField.
        If SqlObjectType = SqlObjectType.SpSelect Then

            'Resultset has bound columns and it is already supported by Group #3.

            '***************************************************************************
            '*
            '* Template can't handle the execution on this stored procedure.
            '*
            '***************************************************************************
            Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Positive_DoNotTry_DoNotIgnore_LogError
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("This custom control can't be executed on the '{0}' stored procedure because this is a special stored procedure that is already be used by the standard equivalent control from Group #3. As a consequence, no code has been generated.", StoredProcedure.Name)
            Exit Sub
        End If

        ' SpDisplay procedures are refused with their own message, so the control is only ever
        ' generated for SpNone and the types not named in these two checks.
        If SqlObjectType = SqlObjectType.SpDisplay Then

            'Resultset from a third party stored procedure.

            '***************************************************************************
            '*
            '* Template can't handle the execution on this stored procedure.
            '*
            '***************************************************************************
            Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Positive_DoNotTry_DoNotIgnore_LogError
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("This custom control can't be executed on the '{0}' stored procedure because this is a special stored procedure and it makes no sense to generate a custom control for it. As a consequence, no code has been generated.", StoredProcedure.Name)
            Exit Sub
        End If

        '***************************************************************************
        '*
        '* At this point, template can handle this stored procedure.
        '*
        '***************************************************************************

        CSComment(Application, Response, Source, 1, DynamicParameters_Language.ToString(), DynamicParameters_DeveloperAlias)

        '***************************************************************************
        '*
        '* Some information about the stored procedures.
        '*
        '***************************************************************************
        Dim StoredProcedureName As String = GetProperName(StoredProcedure.Name, False)
        Dim DatabaseName As String = GetProperName(Application.Database, True)

        '***************************************************************************
        '*
        '* Information that will be used to build the code for the new control.
        '*
        '***************************************************************************
        Dim ControlNamespace, System_ClassName, FilenameRadical As String
        ' Holds the framework namespace of the base class, either System.Web.UI.WebControls or
        ' System.Windows.Forms. It is joined to ClassName in the class declaration, so "DataGrid"
        ' with Context "Windows" derives from System.Windows.Forms.DataGrid.
        Dim System_FrameworkNamespace_Part1 As String

        '***************************************************************************
        '*
        '* Collect information.
        '*
        '***************************************************************************
        Select Case ClassName
            ' CheckedListBox and ComboBox always get a Windows namespace key, and CheckBoxList,
            ' DataList, DropDownList and Repeater always get the Web key, whatever Context says.
            ' Only DataGrid and ListBox look at Context, because those names exist in both
            ' frameworks.
            Case "CheckedListBox"
                ' The namespace returned for the key gets a per-kind sub-namespace appended, so
                ' every checked list box lands under the Windows namespace followed by
                ' .CheckedListBoxes. This keeps controls for different procedures grouped by
                ' control kind.
                ControlNamespace = GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".CheckedListBoxes"
                ' System_ClassName is used only for the toolbox bitmap resource name, so this case
                ' later produces "WinCheckedListBox.bmp".
                System_ClassName = "WinCheckedListBox"

            Case "ComboBox"
                ControlNamespace = GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ComboBoxes"
                System_ClassName = "WinComboBox"

            Case "DataGrid"
                ' Context chooses both the namespace key and the Win or Web bitmap name. A Context
                ' other than "Windows" or "Web" matches neither inner case, and neither variable
                ' is assigned here.
                Select Case Context
                    Case "Windows"
                        ControlNamespace = GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".DataGrids"
                        System_ClassName = "WinDataGrid"

                    Case "Web"
                        ' A Web DataGrid reads the Web namespace key and is placed under its
                        ' DataGrids sub-namespace, next to the other Web list controls.
                        ControlNamespace = GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataGrids"
                        System_ClassName = "WebDataGrid"
                End Select

            Case "ListBox"
                Select Case Context
                    Case "Windows"
                        ControlNamespace = GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ListBoxes"
                        System_ClassName = "WinListBox"

                    Case "Web"
                        ControlNamespace = GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".ListBoxes"
                        System_ClassName = "WebListBox"

                End Select
            ' The Web-only kinds from here on take their file radical and base namespace from
            ' Context, not from this Select Case. They are therefore expected to arrive with
            ' Context "Web" for the emitted base type to match the namespace key chosen here.
            Case "CheckBoxList"
                ControlNamespace = GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".CheckBoxLists"
                System_ClassName = "WebCheckBoxList"

            Case "DataList"
                ControlNamespace = GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataLists"
                System_ClassName = "WebDataList"

            Case "DropDownList"
                ControlNamespace = GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DropDownLists"
                System_ClassName = "WebDropDownList"

            Case "Repeater"
                ControlNamespace = GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Repeaters"
                System_ClassName = "WebRepeater"
        End Select

        '***************************************************************************
        '*
        '* Specify the name of the System.Xxx.Yyy namespace and the filename radical
        '* based on the Context.
        '*
        '***************************************************************************
        If Context = "Web" Then

            ' FilenameRadical prefixes the generated class name. With Context "Web", ClassName
            ' "DataGrid" and a StoredProcedureName of GetOrders, the emitted class is
            ' WebDataGridCustom_GetOrders, and the same string appears in the constructor, the
            ' toolbox attribute and the CustomException call.
            FilenameRadical = "Web"

            System_FrameworkNamespace_Part1 = "System.Web.UI.WebControls"
        Else

            ' Every Context other than "Web" reaches this branch, so the radical becomes "Win" and
            ' the base class comes from System.Windows.Forms.
            FilenameRadical = "Win"

            System_FrameworkNamespace_Part1 = "System.Windows.Forms"
        End If

        ' Decides whether the emitted class gets a primaryKey field and the extra Initialize
        ' overloads that take a primary key. Only Web DataGrid and DataList with an SpNone
        ' procedure qualify. For Web DataGrid and DataList with other procedure types, the key is
        ' fixed at generation time from the related table instead.
        Dim Control_UsesDataKeys As Boolean = False

        ' VB's And and Or evaluate every operand, which does no harm here because each operand is
        ' a plain comparison with no side effects.
        If Context = "Web" And _
            SqlObjectType = SqlObjectType.SpNone And _
            (ClassName = "DataGrid" Or ClassName = "DataList") Then

            Control_UsesDataKeys = True
        End If

        '***************************************************************************
        '*
        '* Create the file itself.
        '*
        '***************************************************************************
        Response.WriteLine("using System;")
        ' The SPs and Params aliases let the rest of the emitted code name the wrapper and
        ' parameter classes briefly. Both point into the data classes namespace, so the types the
        ' emitted code constructs must exist there under those aliases.
        Response.WriteLine("using SPs = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".StoredProcedures;")
        Response.WriteLine("using Params = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Parameters;")
        Response.WriteLine("")
        ' ControlNamespace was chosen in the Select Case above. This brace and the class brace
        ' below are closed only by the final two WriteLine calls of the method.
        Response.WriteLine("namespace " & ControlNamespace & " {")
        Response.WriteLine("")
        Response.WriteLine("	/// <summary>")
        Response.WriteLine("	/// This class is based on a " & System_FrameworkNamespace_Part1 & "." & ClassName & " class and was built to display")
        ' The SpNone wording speaks of one of several resultsets, since for those procedures the
        ' tableName given to Initialize chooses which table of the returned DataSet is displayed.
        If SqlObjectType = SqlObjectType.SpNone Then
        Response.WriteLine("	/// one of the resultset returned back by the")
        Else
        Response.WriteLine("	/// the resultset returned back by the")
        End If
        Response.WriteLine("	/// '" & StoredProcedure.Name & "' stored procedure.")
        Response.WriteLine("	/// </summary>")
        ' The attribute is compiled in under either conditional symbol. Whenever the debug symbol
        ' is defined, the revision check in every Initialize overload can therefore find it with
        ' GetCustomAttribute.
        Response.WriteLine("#if OLYMARS_ATTRIBUTE || OLYMARS_DEBUG")
        ' SqlObjectDependancyRevision is StoredProcedure.Version at generation time. The debug
        ' blocks in Initialize compare it with the live schema_ver and throw when they differ,
        ' which is how a stale control is detected. GeneratedOn is stamped with the current UTC
        ' time, so regenerating the same procedure never yields identical text.
        Response.WriteLine("	[" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformation(DeveloperName=""" & DynamicParameters_DeveloperAlias & """, GeneratedOn=""" & DateTime.UtcNow.ToString("yyyy/MM/dd HH:mm:ss") & """, SqlObjectDependancyName=""" & StoredProcedure.Name & """, SqlObjectDependancyRevision=" & StoredProcedure.Version & ")]")
        Response.WriteLine("#endif")
        ' The bitmap name comes from System_ClassName, not from the generated class name, so all
        ' controls of one kind and framework share one image, for example WebDataGrid.bmp.
        Response.WriteLine("	[System.Drawing.ToolboxBitmap(typeof(" & FilenameRadical & ClassName & "Custom_" & StoredProcedureName & "), """ & System_ClassName & ".bmp"")]")
        ' Sealed, and derived from the framework control formed by the base namespace plus
        ' ClassName; for example, a Web DataList gives System.Web.UI.WebControls.DataList.
        Response.WriteLine("	public sealed class " & FilenameRadical & ClassName & "Custom_" & StoredProcedureName & " : " & System_FrameworkNamespace_Part1 & "." & ClassName & " {")
        Response.WriteLine("")
        ' tableName is set by every Initialize overload, either from the caller or to the
        ' StoredProcedureName literal. RefreshData uses it to pick the table to bind from the
        ' returned DataSet.
        Response.WriteLine("		private string tableName;")
        ' The parameter-class type name passes StoredProcedureName through GetProperName again
        ' with True. The same expression is used for the SP_Parameter property, the new parameter
        ' object in RefreshData and the SPs wrapper type, so changing one without the others makes
        ' the emitted types disagree. param stays null until the first RefreshData call.
        Response.WriteLine("		private Params." & GetProperName(StoredProcedureName, True) & " param;")

        ' The parameter filter first appears here. For non-SpNone procedures, @RETURN_VALUE and
        ' @ReturnXML get no field; for SpNone, only @RETURN_VALUE is dropped. The identical filter
        ' is repeated in Dispose, in every Initialize doc list, signature and body, and in
        ' RefreshData, because each of those emits text that names the param_ fields declared
        ' here.
        If SqlObjectType <> SqlObjectType.SpNone Then
            For Each Param In StoredProcedure.Parameters
                ' Substring(1) removes the first character, the '@' of a SQL Server parameter
                ' name, before GetProperName shapes the rest into the param_ suffix. So
                ' @CustomerId feeds "CustomerId" into GetProperName.
                Dim ParamName As string = GetProperName(Param.Name.Substring(1), False)

                ' Empty Case branches are how names are skipped: a matching name falls into a
                ' branch that emits nothing.
                Select Case Param.Name
                    Case "@RETURN_VALUE"
                    Case "@ReturnXML"
                    Case Else
                        ' Each field starts at the SqlTypes Null value of its own type.
                        ' RefreshData treats that Null as "not supplied" and does not copy it onto
                        ' the parameter object.
                        Response.WriteLine("		private " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName & " = " & Param.DotNetType.FullSqlTypesEquivalent & ".Null;")
                End Select
            Next
        Else
            ' For SpNone procedures @ReturnXML is not excluded, so it gets a field, an Initialize
            ' argument and a copy in RefreshData like any ordinary parameter.
            For Each Param In StoredProcedure.Parameters
                If Param.Name <> "@RETURN_VALUE" Then
                    Dim ParamName As string = GetProperName(Param.Name.Substring(1), False)

                    Response.WriteLine("		private " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName & " = " & Param.DotNetType.FullSqlTypesEquivalent & ".Null;")
                End If
            Next
        End If

        If Context = "Windows" Then
            ' Windows only. RefreshData sets it true just around the DataSource assignment, so
            ' event handlers raised by the rebinding can ask BindingInProgress whether the change
            ' came from a refresh.
            Response.WriteLine("		private bool bindingInProgress = false;")
        End If

        ' The field starts empty, and RefreshData sets DataKeyField from it only when it is
        ' non-empty. A data-key control initialized without a key therefore binds with no
        ' DataKeyField change.
        If Control_UsesDataKeys = True Then
            'Web only: DataGrid, DataList - Cases 1 and 2 only.

            Response.WriteLine("		private string primaryKey = String.Empty;")
        End If

        ' Only one of connectionString and sqlConnection is meaningful at a time.
        ' LastKnownConnectionType records which one, as set by the most recent Initialize call.
        Response.WriteLine("		private string connectionString;")
        Response.WriteLine("		private System.Data.SqlClient.SqlConnection sqlConnection;")
        ' Because the field starts at None, RefreshData throws until some Initialize overload has
        ' run.
        Response.WriteLine("		private " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType LastKnownConnectionType = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.None;")

        If Context = "Web" Then
            ' Web only. It defaults to true, so RefreshData calls DataBind itself unless the page
            ' turns this off through DoDataBindAfterRefreshData and binds later on its own.
            Response.WriteLine("		private bool doDataBindAfterRefreshData = true;")
        End If

        Response.WriteLine("")

        If Context = "Windows" Then

            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Returns True if binding operation is in progress.")
            Response.WriteLine("		/// </summary>")
            ' A read-only view of bindingInProgress. Outside RefreshData's DataSource assignment
            ' it is always false.
            Response.WriteLine("		public bool BindingInProgress {")

            Response.WriteLine("")

            Response.WriteLine("			get {")

            Response.WriteLine("")

            Response.WriteLine("				return(this.bindingInProgress);")
            Response.WriteLine("			}")

            Response.WriteLine("		}")

            Response.WriteLine("")
        End If

        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Returns the current type of connection that is going or")
        Response.WriteLine("		/// has been used against the Sql Server database.")
        Response.WriteLine("		/// </summary>")
        ' Reports which Initialize family ran last, or None before any call. The two connection
        ' getters below guard on this same value.
        Response.WriteLine("		public " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType ConnectionType {")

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

        ' The getter throws when the control was last initialized with a SqlConnection, or not
        ' initialized at all. A connection string left over from an earlier Initialize call is
        ' therefore never handed out after a switch.
        Response.WriteLine("				if (this.LastKnownConnectionType != " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString) {")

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

        ' This guard mirrors the ConnectionString one: the SqlConnection can be read only when a
        ' SqlConnection overload was the last Initialize call.
        Response.WriteLine("				if (this.LastKnownConnectionType != " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection) {")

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
        ' Returns the parameter object built by the last RefreshData after Execute received it by
        ' reference, so it carries whatever that call left in it. It is null before the first
        ' refresh.
        Response.WriteLine("		public Params." & GetProperName(StoredProcedureName, True) & " SP_Parameter {")

        Response.WriteLine("")

        Response.WriteLine("			get {")

        Response.WriteLine("")

        Response.WriteLine("				return(this.param);")
        Response.WriteLine("			}")

        Response.WriteLine("		}")

        Response.WriteLine("")

        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Disposes the current instance of this object.")
        Response.WriteLine("		/// </summary>")

        ' Windows controls override the protected Dispose(bool) of System.Windows.Forms, and Web
        ' controls override the parameterless Dispose. The two branches emit different signatures
        ' around the same cleanup.
        If Context = "Windows" Then

            Response.WriteLine("		/// <param name=""disposing"">")
            Response.WriteLine("		/// true to release both managed and unmanaged resources;")
            Response.WriteLine("		/// false to release only unmanaged resources.")
            Response.WriteLine("		/// </param>")
            Response.WriteLine("		protected override void Dispose(bool disposing) {")
            Response.WriteLine("")

            ' The fields are reset and param is disposed only when disposing is true, that is on
            ' an explicit Dispose. base.Dispose runs in both cases.
            Response.WriteLine("			if (disposing) {")

            Response.WriteLine("")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            ' Each stored parameter goes back to its SqlTypes Null, so a disposed
                            ' control keeps none of the values a caller passed to Initialize.
                            Response.WriteLine("				this.param_" & ParamName & " = " & Param.DotNetType.FullSqlTypesEquivalent & ".Null;")
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then

                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.WriteLine("				this.param_" & ParamName & " = " & Param.DotNetType.FullSqlTypesEquivalent & ".Null;")
                    End If
                Next
            End If

            Response.WriteLine("")

            ' param is still null when RefreshData never ran, hence the null test before Dispose.
            Response.WriteLine("				if (this.param != null) {")

            Response.WriteLine("")

            Response.WriteLine("					this.param.Dispose();")
            Response.WriteLine("				}")
            Response.WriteLine("			}")

            Response.WriteLine("")

            Response.WriteLine("			base.Dispose(disposing);")
            Response.WriteLine("		}")

        Else

            ' The Web branch emits the same field reset and param disposal, then calls
            ' base.Dispose() with no argument.
            Response.WriteLine("		public override void Dispose() {")

            Response.WriteLine("")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            ' Uses the same filter as the field declarations, so every reset line
                            ' names a field that exists.
                            Response.WriteLine("			this.param_" & ParamName & " = " & Param.DotNetType.FullSqlTypesEquivalent & ".Null;")
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then
                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.WriteLine("			this.param_" & ParamName & " = " & Param.DotNetType.FullSqlTypesEquivalent & ".Null;")
                    End If
                Next
            End If

            Response.WriteLine("")

            Response.WriteLine("			if (this.param != null) {")

            Response.WriteLine("")

            Response.WriteLine("				this.param.Dispose();")

            Response.WriteLine("			}")

            Response.WriteLine("")

            Response.WriteLine("			base.Dispose();")
            Response.WriteLine("		}")

        End If

        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Create a new instance of the")
        Response.WriteLine("		/// " & FilenameRadical & ClassName & "Custom_" & StoredProcedureName & " class.")
        Response.WriteLine("		/// </summary>")
        ' The constructor only calls base(). A new control has LastKnownConnectionType None and
        ' cannot refresh until an Initialize overload supplies a connection and parameters.
        Response.WriteLine("		public " & FilenameRadical & ClassName & "Custom_" & StoredProcedureName & "() : base() {")

        Response.WriteLine("")

        Response.WriteLine("		}")

        Response.WriteLine("")

        ' Emitted only for Web controls. Setting DataSource there does not bind by itself, so this
        ' flag decides whether RefreshData calls DataBind.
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

        ' Initialize overload set: for each connection kind, data-key controls get three overloads
        ' (primaryKey with tableName, primaryKey alone, and a plain one), while the other controls
        ' get two (tableName, and plain). Every overload without a tableName argument fixes the
        ' table to the StoredProcedureName literal.
        If Control_UsesDataKeys = True Then

            'Web only: DataGrid, DataList - Cases 1 and 2 only.

            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the SQL Server database.")
            ' The doc comment names the raw procedure name, with its schema or brackets as given,
            ' not the GetProperName form used in type names.
            Response.WriteLine("		/// You also need to supply the " & StoredProcedure.Name & " stored procedure parameters.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""connectionString"">A valid connection string to the database.</param>")
            Response.WriteLine("		/// <param name=""primaryKey"">The field that represents a primary key.</param>")
            Response.WriteLine("		/// <param name=""tableName"">name of the table to use to populate the control.</param>")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then

                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                    End If
                Next
            End If

            ' The signature is built in pieces with Response.Write. The fixed leading arguments
            ' come first, then ", <SqlType> param_<Name>" for each kept parameter, and the
            ' WriteLine that follows closes it. For a kept @Id whose SqlTypes equivalent is
            ' System.Data.SqlTypes.SqlInt32, this gives Initialize(string connectionString, string
            ' primaryKey, string tableName, System.Data.SqlTypes.SqlInt32 param_Id).
            Response.Write("		public void Initialize(string connectionString, string primaryKey, string tableName")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then

                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
                    End If
                Next
            End If

            Response.WriteLine(") {")

            Response.WriteLine("")

            ' Null is rejected but an empty string is accepted. In the debug block, an empty
            ' string triggers a lookup in the configuration file and then in the registry.
            Response.WriteLine("			if (connectionString == null) {")

            Response.WriteLine("")

            Response.WriteLine("				throw new ArgumentNullException(""connectionString"", ""connectionString can be an empty string but can not be null."");")
            Response.WriteLine("			}")

            Response.WriteLine("")

            ' The connection state, key and table are stored before the debug check. The parameter
            ' values are copied only at the end, so a revision mismatch exception leaves the new
            ' connection in place but the previous parameter values unchanged.
            Response.WriteLine("			this.connectionString = connectionString;")
            Response.WriteLine("			this.LastKnownConnectionType = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString;")
            Response.WriteLine("			this.primaryKey = primaryKey;")
            Response.WriteLine("			this.tableName = tableName;")

            Response.WriteLine("")

            ' The revision check is compiled only under the debug symbol. At run time it can be
            ' turned off by an app setting with any value other than "True"; a missing setting
            ' leaves it on.
            Response.WriteLine("#if OLYMARS_DEBUG")

            Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
            ' The cast to string suits AppSettings, whose entries are strings. A value such as
            ' "False" or "true" (different case) skips the check because the comparison is exact.
            Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")

            Response.WriteLine("")

            Response.WriteLine("				string DebugConnectionString = connectionString;")

            Response.WriteLine("")

            ' This is a fallback chain: the given string, else the configuration-file value, else
            ' the registry value. If all three are empty, the check is skipped without any error.
            Response.WriteLine("				if (DebugConnectionString.Length == 0) {")

            Response.WriteLine("")

            Response.WriteLine("					DebugConnectionString = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Information.GetConnectionStringFromConfigurationFile;")
            Response.WriteLine("				}")

            Response.WriteLine("")

            Response.WriteLine("				if (DebugConnectionString.Length == 0) {")

            Response.WriteLine("")

            Response.WriteLine("					DebugConnectionString = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Information.GetConnectionStringFromRegistry;")
            Response.WriteLine("				}")

            Response.WriteLine("")

            Response.WriteLine("				if (DebugConnectionString.Length != 0) {")

            Response.WriteLine("")

            ' A private connection is opened just for the check and closed in the finally block,
            ' so it is released even if Open or the query throws.
            Response.WriteLine("					System.Data.SqlClient.SqlConnection sqlConnection = new System.Data.SqlClient.SqlConnection(DebugConnectionString);")

            Response.WriteLine("")

            Response.WriteLine("					int CurrentRevision;")
            Response.WriteLine("					try {")

            Response.WriteLine("")

            Response.WriteLine("						sqlConnection.Open();")

            Response.WriteLine("")

            Response.WriteLine("						System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")

            Response.WriteLine("")

            Response.WriteLine("						sqlCommand.CommandType = System.Data.CommandType.Text;")
            ' Replace doubles every single quote in the procedure name so the name stays inside
            ' the T-SQL string literal; O'Brien becomes 'O''Brien'. schema_ver is the sysobjects
            ' column that holds the object's schema version.
            Response.WriteLine("						sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & StoredProcedure.Name.Replace("'", "''") & "'"";")

            Response.WriteLine("")

            ' ExecuteScalar returns the first column of the first row. If no sysobjects row
            ' matches the name, the unboxing cast throws, so a missing procedure surfaces as an
            ' exception from Initialize.
            Response.WriteLine("						CurrentRevision = (int)sqlCommand.ExecuteScalar();")
            Response.WriteLine("					}")
            Response.WriteLine("					finally {")

            Response.WriteLine("")

            Response.WriteLine("						sqlConnection.Close();")
            Response.WriteLine("					}")

            Response.WriteLine("")

            ' OriginalRevision is read from the information attribute placed on this same
            ' generated class, with inherit set to false. Because that attribute is compiled
            ' whenever the debug symbol is, the lookup finds it whenever this code exists.
            Response.WriteLine("					int OriginalRevision = ((" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")

            Response.WriteLine("					if (CurrentRevision != OriginalRevision) {")

            Response.WriteLine("")

            ' The error-message helper's result is spliced in verbatim as the constructor
            ' argument, so it must be valid C# expression text.
            Response.WriteLine("						throw new System.InvalidOperationException(" & Get_OlyMarsDebug_ErrorMessage(StoredProcedure) & ");")
            Response.WriteLine("					}")
            Response.WriteLine("				}")
            Response.WriteLine("			}")
            Response.WriteLine("#endif")

            Response.WriteLine("")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            ' The parameter values are copied last, after the null check and the
                            ' revision check, so a throw above never leaves half of the new values
                            ' stored.
                            Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then

                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                    End If
                Next
            End If

            Response.WriteLine("		}")

            Response.WriteLine("")

            Response.WriteLine("		/// <summary>")
            ' The first overload's body is repeated here, except that tableName is no longer an
            ' argument.
            Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the SQL Server database.")
            Response.WriteLine("		/// You also need to supply the " & StoredProcedure.Name & " stored procedure parameters.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""connectionString"">A valid connection string to the database.</param>")
            Response.WriteLine("		/// <param name=""primaryKey"">The field that represents a primary key.</param>")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then

                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                    End If
                Next
            End If

            ' This signature lacks tableName. The body fixes the table to the StoredProcedureName
            ' literal, so a caller who wants the default table does not have to know its name.
            Response.Write("		public void Initialize(string connectionString, string primaryKey")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then

                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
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
            Response.WriteLine("			this.LastKnownConnectionType = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString;")
            Response.WriteLine("			this.primaryKey = primaryKey;")
            ' RefreshData looks the table up by this literal; for a StoredProcedureName of
            ' GetOrders, it binds DS.Tables["GetOrders"].
            Response.WriteLine("			this.tableName = """ & StoredProcedureName & """;")

            Response.WriteLine("")

            Response.WriteLine("#if OLYMARS_DEBUG")

            Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
            Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")

            Response.WriteLine("")

            Response.WriteLine("				string DebugConnectionString = connectionString;")

            Response.WriteLine("")

            Response.WriteLine("				if (DebugConnectionString.Length == 0) {")

            Response.WriteLine("")

            Response.WriteLine("					DebugConnectionString = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Information.GetConnectionStringFromConfigurationFile;")
            Response.WriteLine("				}")

            Response.WriteLine("")

            Response.WriteLine("				if (DebugConnectionString.Length == 0) {")

            Response.WriteLine("")

            Response.WriteLine("					DebugConnectionString = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Information.GetConnectionStringFromRegistry;")
            Response.WriteLine("				}")

            Response.WriteLine("")

            Response.WriteLine("				if (DebugConnectionString.Length != 0) {")

            Response.WriteLine("")

            Response.WriteLine("					System.Data.SqlClient.SqlConnection sqlConnection = new System.Data.SqlClient.SqlConnection(DebugConnectionString);")
            Response.WriteLine("					int CurrentRevision;")
            Response.WriteLine("					try {")

            Response.WriteLine("")

            ' The same revision check as in the first overload. It opens a private connection from
            ' the given or looked-up string and closes it in finally.
            Response.WriteLine("					sqlConnection.Open();")

            Response.WriteLine("")

            Response.WriteLine("					System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")

            Response.WriteLine("")

            Response.WriteLine("					sqlCommand.CommandType = System.Data.CommandType.Text;")
            Response.WriteLine("					sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & StoredProcedure.Name.Replace("'", "''") & "'"";")

            Response.WriteLine("")

            Response.WriteLine("					CurrentRevision = (int)sqlCommand.ExecuteScalar();")
            Response.WriteLine("					}")
            Response.WriteLine("					finally {")

            Response.WriteLine("")

            Response.WriteLine("					sqlConnection.Close();")
            Response.WriteLine("					}")

            Response.WriteLine("")

            Response.WriteLine("					int OriginalRevision = ((" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")

            Response.WriteLine("					if (CurrentRevision != OriginalRevision) {")

            Response.WriteLine("")

            ' Both connection-string data-key overloads throw the same mismatch exception, so a
            ' stale control fails on whichever one is called.
            Response.WriteLine("						throw new System.InvalidOperationException(" & Get_OlyMarsDebug_ErrorMessage(StoredProcedure) & ");")
            Response.WriteLine("					}")
            Response.WriteLine("				}")
            Response.WriteLine("			}")
            Response.WriteLine("#endif")

            Response.WriteLine("")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then

                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                    End If
                Next
            End If

            Response.WriteLine("		}")

            Response.WriteLine("")

        Else

            'Web only: DataGrid, DataList - Cases 3 and 4 only.
            'Web: ListBox, CheckBoxList, DropDownList - All cases.
            'Windows: DataGrid - All cases.
            Response.WriteLine("		/// <summary>")
            ' For non-data-key controls, this overload with a tableName and the plain overload
            ' that follows are the only connection-string overloads. Neither mentions primaryKey,
            ' because that field is not emitted for them.
            Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the SQL Server database.")
            Response.WriteLine("		/// You also need to supply the " & StoredProcedure.Name & " stored procedure parameters.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""connectionString"">A valid connection string to the database.</param>")
            Response.WriteLine("		/// <param name=""tableName"">name of the table to use to populate the control.</param>")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then

                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                    End If
                Next
            End If

            ' The signature is built the same way as in the data-key overloads, but tableName
            ' follows connectionString directly because there is no key argument.
            Response.Write("		public void Initialize(string connectionString, string tableName")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters

                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then

                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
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
            Response.WriteLine("			this.LastKnownConnectionType = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString;")
            ' The caller's tableName is stored as given and checked only when RefreshData indexes
            ' DS.Tables with it.
            Response.WriteLine("			this.tableName = tableName;")

            Response.WriteLine("")

            Response.WriteLine("#if OLYMARS_DEBUG")

            Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
            Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")

            Response.WriteLine("")

            Response.WriteLine("				string DebugConnectionString = connectionString;")

            Response.WriteLine("")

            Response.WriteLine("				if (DebugConnectionString.Length == 0) {")

            Response.WriteLine("")

            Response.WriteLine("					DebugConnectionString = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Information.GetConnectionStringFromConfigurationFile;")
            Response.WriteLine("				}")

            Response.WriteLine("")

            Response.WriteLine("				if (DebugConnectionString.Length == 0) {")

            Response.WriteLine("")

            Response.WriteLine("					DebugConnectionString = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Information.GetConnectionStringFromRegistry;")
            Response.WriteLine("				}")

            Response.WriteLine("")

            Response.WriteLine("				if (DebugConnectionString.Length != 0) {")

            Response.WriteLine("")

            Response.WriteLine("					System.Data.SqlClient.SqlConnection sqlConnection = new System.Data.SqlClient.SqlConnection(DebugConnectionString);")
            Response.WriteLine("					int CurrentRevision;")
            Response.WriteLine("					try {")

            Response.WriteLine("")

            Response.WriteLine("					sqlConnection.Open();")

            Response.WriteLine("")

            Response.WriteLine("					System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")

            Response.WriteLine("")

            Response.WriteLine("					sqlCommand.CommandType = System.Data.CommandType.Text;")
            ' The name is escaped the same way here as in the other debug blocks, so every
            ' overload queries sysobjects for the same row.
            Response.WriteLine("					sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & StoredProcedure.Name.Replace("'", "''") & "'"";")

            Response.WriteLine("")

            Response.WriteLine("					CurrentRevision = (int)sqlCommand.ExecuteScalar();")
            Response.WriteLine("					}")
            Response.WriteLine("					finally {")

            Response.WriteLine("")

            Response.WriteLine("					sqlConnection.Close();")
            Response.WriteLine("					}")

            Response.WriteLine("")

            Response.WriteLine("					int OriginalRevision = ((" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")

            Response.WriteLine("					if (CurrentRevision != OriginalRevision) {")

            Response.WriteLine("")

            Response.WriteLine("						throw new System.InvalidOperationException(" & Get_OlyMarsDebug_ErrorMessage(StoredProcedure) & ");")
            Response.WriteLine("					}")
            Response.WriteLine("				}")
            Response.WriteLine("			}")
            Response.WriteLine("#endif")

            Response.WriteLine("")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            ' The parameters are copied in declaration order, the same order as
                            ' the fields and the signature, since all three loops walk
                            ' StoredProcedure.Parameters.
                            Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then

                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                    End If
                Next
            End If

            Response.WriteLine("		}")

        End If

        '***************************************************************************
        '*
        '* Markers used by Case #1, 2, 3 and 4.
        '*
        '***************************************************************************

        Response.WriteLine("")

        Response.WriteLine("		/// <summary>")
        ' This plain connection-string overload is emitted for every control kind and context. It
        ' is the only connection-string overload whose signature is the same for data-key and
        ' non-data-key controls.
        Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the SQL Server database.")
        Response.WriteLine("		/// You also need to supply the " & StoredProcedure.Name & " stored procedure parameters.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""connectionString"">A valid connection string to the database.</param>")

        If SqlObjectType <> SqlObjectType.SpNone Then
            For Each Param In StoredProcedure.Parameters
                Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                Select Case Param.Name
                    Case "@RETURN_VALUE"
                    Case "@ReturnXML"
                    Case Else
                        Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                End Select
            Next
        Else
            For Each Param In StoredProcedure.Parameters
                If Param.Name <> "@RETURN_VALUE" Then
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                End If
            Next
        End If

        ' With no kept parameters, the loops add nothing and the result is Initialize(string
        ' connectionString).
        Response.Write("		public void Initialize(string connectionString")

        If SqlObjectType <> SqlObjectType.SpNone Then
            For Each Param In StoredProcedure.Parameters
                Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                Select Case Param.Name
                    Case "@RETURN_VALUE"
                    Case "@ReturnXML"
                    Case Else
                        Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
                End Select
            Next
        Else
            For Each Param In StoredProcedure.Parameters
                If Param.Name <> "@RETURN_VALUE" Then
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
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
        Response.WriteLine("			this.LastKnownConnectionType = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString;")
        ' The table always defaults to the StoredProcedureName literal in this overload.
        Response.WriteLine("			this.tableName = """ & StoredProcedureName & """;")

        If Control_UsesDataKeys = True Then
            ' Data-key controls reset primaryKey to empty here. A key from an earlier Initialize
            ' call therefore does not carry over, and RefreshData will not set DataKeyField from
            ' it.
            Response.WriteLine("			this.primaryKey = String.Empty;")
        End If

        Response.WriteLine("")

        Response.WriteLine("#if OLYMARS_DEBUG")

        Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
        Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")

        Response.WriteLine("")

        Response.WriteLine("				string DebugConnectionString = connectionString;")

        Response.WriteLine("")

        Response.WriteLine("				if (DebugConnectionString.Length == 0) {")

        Response.WriteLine("")

        Response.WriteLine("					DebugConnectionString = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Information.GetConnectionStringFromConfigurationFile;")
        Response.WriteLine("				}")

        Response.WriteLine("")

        Response.WriteLine("				if (DebugConnectionString.Length == 0) {")

        Response.WriteLine("")

        Response.WriteLine("					DebugConnectionString = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Information.GetConnectionStringFromRegistry;")
        Response.WriteLine("				}")

        Response.WriteLine("")

        Response.WriteLine("				if (DebugConnectionString.Length != 0) {")

        Response.WriteLine("")

        Response.WriteLine("					System.Data.SqlClient.SqlConnection sqlConnection = new System.Data.SqlClient.SqlConnection(DebugConnectionString);")
        Response.WriteLine("					int CurrentRevision;")
        Response.WriteLine("					try {")

        Response.WriteLine("")

        Response.WriteLine("					sqlConnection.Open();")

        Response.WriteLine("")

        Response.WriteLine("					System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")

        Response.WriteLine("")

        Response.WriteLine("					sqlCommand.CommandType = System.Data.CommandType.Text;")
        ' The same sysobjects query is emitted once per connection-string overload, each with its
        ' own private connection closed in finally.
        Response.WriteLine("					sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & StoredProcedure.Name.Replace("'", "''") & "'"";")

        Response.WriteLine("")

        Response.WriteLine("					CurrentRevision = (int)sqlCommand.ExecuteScalar();")
        Response.WriteLine("					}")
        Response.WriteLine("					finally {")

        Response.WriteLine("")

        Response.WriteLine("					sqlConnection.Close();")
        Response.WriteLine("					}")

        Response.WriteLine("")

        Response.WriteLine("					int OriginalRevision = ((" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")

        Response.WriteLine("					if (CurrentRevision != OriginalRevision) {")

        Response.WriteLine("")

        Response.WriteLine("						throw new System.InvalidOperationException(" & Get_OlyMarsDebug_ErrorMessage(StoredProcedure) & ");")
        Response.WriteLine("					}")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("#endif")

        Response.WriteLine("")

        If SqlObjectType <> SqlObjectType.SpNone Then
            For Each Param In StoredProcedure.Parameters
                Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                Select Case Param.Name
                    Case "@RETURN_VALUE"
                    Case "@ReturnXML"
                    Case Else
                        Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                End Select
            Next
        Else
            For Each Param In StoredProcedure.Parameters
                If Param.Name <> "@RETURN_VALUE" Then
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                End If
            Next
        End If

        Response.WriteLine("		}")

        Response.WriteLine("")

        '***************************************************************************
        '*
        '* Markers used by Case #1 and 2.
        '*
        '***************************************************************************

        If Control_UsesDataKeys = True Then

            'Web only: DataGrid, DataList - Cases 1 and 2 only.

            Response.WriteLine("		/// <summary>")
            ' SqlConnection overloads take a caller-owned connection. They store the object as
            ' given and do not open it outside the debug block.
            Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the SQL Server database.")
            Response.WriteLine("		/// You also need to supply the " & StoredProcedure.Name & " stored procedure parameters.")
            Response.WriteLine("		/// </summary>")
            ' The doc text promises open-then-close-again behaviour, which the debug block below
            ' honours by tracking NotAlreadyOpened.
            Response.WriteLine("		/// <param name=""sqlConnection"">A valid SqlConnection object. If it is not opened, it will be opened when used then closed again after the job is done.</param>")
            Response.WriteLine("		/// <param name=""primaryKey"">The field that represents a primary key.</param>")
            Response.WriteLine("		/// <param name=""tableName"">name of the table to use to populate the control.</param>")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters

                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then
                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                    End If
                Next
            End If

            ' This signature is the SqlConnection counterpart of the first data-key overload, with
            ' the same parameter tail.
            Response.Write("		public void Initialize(System.Data.SqlClient.SqlConnection sqlConnection, string primaryKey, string tableName")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then
                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
                    End If
                Next
            End If

            Response.WriteLine(") {")

            Response.WriteLine("")

            ' Storing the caller's connection switches LastKnownConnectionType to SqlConnection.
            ' From then on the ConnectionString getter throws and the SqlConnection getter returns
            ' this object.
            Response.WriteLine("			this.sqlConnection = sqlConnection;")
            Response.WriteLine("			this.LastKnownConnectionType = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection;")
            Response.WriteLine("			this.primaryKey = primaryKey;")
            Response.WriteLine("			this.tableName = tableName;")

            Response.WriteLine("")

            Response.WriteLine("#if OLYMARS_DEBUG")

            Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
            Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")

            Response.WriteLine("")

            ' NotAlreadyOpened records whether this code opened the connection. The connection is
            ' closed only in that case, so a connection the caller passed in already open is
            ' returned still open.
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
            Response.WriteLine("				sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & StoredProcedure.Name.Replace("'", "''") & "'"";")

            Response.WriteLine("")

            ' The query runs on the caller's connection rather than on a private one. The check
            ' therefore uses exactly the database the control will later read from.
            Response.WriteLine("				int CurrentRevision = (int)sqlCommand.ExecuteScalar();")

            Response.WriteLine("")

            Response.WriteLine("				if (NotAlreadyOpened) {")

            Response.WriteLine("")

            Response.WriteLine("					sqlConnection.Close();")
            Response.WriteLine("				}")

            Response.WriteLine("")

            Response.WriteLine("				int OriginalRevision = ((" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")

            Response.WriteLine("				if (CurrentRevision != OriginalRevision) {")

            Response.WriteLine("")

            ' A mismatch throws after the connection state and key have been stored but before the
            ' parameters are copied, just as in the connection-string overloads.
            Response.WriteLine("					throw new System.InvalidOperationException(" & Get_OlyMarsDebug_ErrorMessage(StoredProcedure) & ");")
            Response.WriteLine("				}")
            Response.WriteLine("			}")
            Response.WriteLine("#endif")

            Response.WriteLine("")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters

                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then
                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                    End If
                Next
            End If

            Response.WriteLine("		}")

            Response.WriteLine("")

            Response.WriteLine("		/// <summary>")
            ' The same overload as the one above but without tableName; the table is fixed to the
            ' procedure literal further down.
            Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the SQL Server database.")
            Response.WriteLine("		/// You also need to supply the " & StoredProcedure.Name & " stored procedure parameters.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""sqlConnection"">A valid SqlConnection object. If it is not opened, it will be opened when used then closed again after the job is done.</param>")
            Response.WriteLine("		/// <param name=""primaryKey"">The field that represents a primary key.</param>")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then
                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                    End If
                Next
            End If

            Response.Write("		public void Initialize(System.Data.SqlClient.SqlConnection sqlConnection, string primaryKey")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then
                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
                    End If
                Next
            End If

            Response.WriteLine(") {")

            Response.WriteLine("")

            Response.WriteLine("			this.sqlConnection = sqlConnection;")
            Response.WriteLine("			this.LastKnownConnectionType = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection;")
            Response.WriteLine("			this.primaryKey = primaryKey;")
            ' Here too the table defaults to the StoredProcedureName literal, matching the
            ' connection-string overload without tableName.
            Response.WriteLine("			this.tableName = """ & StoredProcedureName & """;")

            Response.WriteLine("")

            Response.WriteLine("#if OLYMARS_DEBUG")

            Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
            Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")

            Response.WriteLine("")

            Response.WriteLine("				bool NotAlreadyOpened = false;")
            ' Only the Closed state triggers Open. A connection in any other state is used as it
            ' is and is never closed here.
            Response.WriteLine("				if (sqlConnection.State == System.Data.ConnectionState.Closed) {")

            Response.WriteLine("")

            Response.WriteLine("					NotAlreadyOpened = true;")
            Response.WriteLine("					sqlConnection.Open();")
            Response.WriteLine("				}")

            Response.WriteLine("")

            Response.WriteLine("				System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")

            Response.WriteLine("")

            Response.WriteLine("				sqlCommand.CommandType = System.Data.CommandType.Text;")
            Response.WriteLine("				sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & StoredProcedure.Name.Replace("'", "''") & "'"";")

            Response.WriteLine("")

            Response.WriteLine("				int CurrentRevision = (int)sqlCommand.ExecuteScalar();")

            Response.WriteLine("")

            Response.WriteLine("				if (NotAlreadyOpened) {")

            Response.WriteLine("")

            Response.WriteLine("					sqlConnection.Close();")
            Response.WriteLine("				}")

            Response.WriteLine("")

            Response.WriteLine("				int OriginalRevision = ((" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")

            Response.WriteLine("				if (CurrentRevision != OriginalRevision) {")

            Response.WriteLine("")

            Response.WriteLine("					throw new System.InvalidOperationException(" & Get_OlyMarsDebug_ErrorMessage(StoredProcedure) & ");")
            Response.WriteLine("				}")
            Response.WriteLine("			}")
            Response.WriteLine("#endif")

            Response.WriteLine("")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            ' The same filter and the same assignment form as every other
                            ' Initialize body, so the set of param_ fields written here matches
                            ' the set declared.
                            Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then
                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                    End If
                Next
            End If

            Response.WriteLine("		}")

        Else

            'Web only: DataGrid, DataList - Cases 3 and 4 only.
            'Web: ListBox, CheckBoxList, DropDownList - All cases.
            'Windows: DataGrid - All cases.
            Response.WriteLine("		/// <summary>")
            ' For non-data-key controls, the SqlConnection family is again just an overload with
            ' tableName and the plain one.
            Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the SQL Server database.")
            Response.WriteLine("		/// You also need to supply the " & StoredProcedure.Name & " stored procedure parameters.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""sqlConnection"">A valid SqlConnection object. If it is not opened, it will be opened when used then closed again after the job is done.</param>")
            Response.WriteLine("		/// <param name=""tableName"">name of the table to use to populate the control.</param>")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then
                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                    End If
                Next
            End If

            ' This signature takes the caller's connection and a table name, followed by the kept
            ' parameters.
            Response.Write("		public void Initialize(System.Data.SqlClient.SqlConnection sqlConnection, string tableName")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters

                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then
                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
                    End If
                Next
            End If

            Response.WriteLine(") {")

            Response.WriteLine("")

            Response.WriteLine("			this.sqlConnection = sqlConnection;")
            Response.WriteLine("			this.LastKnownConnectionType = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection;")
            ' The caller's tableName is stored as given.
            Response.WriteLine("			this.tableName = tableName;")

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
            Response.WriteLine("				sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & StoredProcedure.Name.Replace("'", "''") & "'"";")

            Response.WriteLine("")

            ' The revision is read on the caller's connection, which is opened first only if it
            ' arrived Closed.
            Response.WriteLine("				int CurrentRevision = (int)sqlCommand.ExecuteScalar();")

            Response.WriteLine("")

            Response.WriteLine("				if (NotAlreadyOpened) {")

            Response.WriteLine("")

            Response.WriteLine("					sqlConnection.Close();")
            Response.WriteLine("				}")

            Response.WriteLine("")

            Response.WriteLine("				int OriginalRevision = ((" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")

            Response.WriteLine("				if (CurrentRevision != OriginalRevision) {")

            Response.WriteLine("")

            Response.WriteLine("					throw new System.InvalidOperationException(" & Get_OlyMarsDebug_ErrorMessage(StoredProcedure) & ");")
            Response.WriteLine("				}")
            Response.WriteLine("			}")
            Response.WriteLine("#endif")

            Response.WriteLine("")

            If SqlObjectType <> SqlObjectType.SpNone Then
                For Each Param In StoredProcedure.Parameters

                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Select Case Param.Name
                        Case "@RETURN_VALUE"
                        Case "@ReturnXML"
                        Case Else
                            Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                    End Select
                Next
            Else
                For Each Param In StoredProcedure.Parameters
                    If Param.Name <> "@RETURN_VALUE" Then
                        Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                        Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                    End If
                Next
            End If

            Response.WriteLine("		}")
        End If

        '***************************************************************************
        '*
        '* Markers used by Case #1, 2, 3 and 4.
        '*
        '***************************************************************************

        Response.WriteLine("")

        Response.WriteLine("		/// <summary>")
        ' The plain SqlConnection overload is emitted for every control.
        Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the SQL Server database.")
        Response.WriteLine("		/// You also need to supply the " & StoredProcedure.Name & " stored procedure parameters.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""sqlConnection"">A valid SqlConnection object. If it is not opened, it will be opened when used then closed again after the job is done.</param>")

        If SqlObjectType <> SqlObjectType.SpNone Then
            For Each Param In StoredProcedure.Parameters
                Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                Select Case Param.Name
                    Case "@RETURN_VALUE"
                    Case "@ReturnXML"
                    Case Else
                        Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                End Select
            Next
        Else
            For Each Param In StoredProcedure.Parameters
                If Param.Name <> "@RETURN_VALUE" Then
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Response.WriteLine("		/// <param name=""param_" & ParamName & """>Value for the parameter " & Param.Name & ".</param>")
                End If
            Next
        End If

        ' With no kept parameters, this becomes Initialize(System.Data.SqlClient.SqlConnection
        ' sqlConnection).
        Response.Write("		public void Initialize(System.Data.SqlClient.SqlConnection sqlConnection")

        If SqlObjectType <> SqlObjectType.SpNone Then
            For Each Param In StoredProcedure.Parameters
                Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                Select Case Param.Name
                    Case "@RETURN_VALUE"
                    Case "@ReturnXML"
                    Case Else
                        Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
                End Select
            Next
        Else
            For Each Param In StoredProcedure.Parameters
                If Param.Name <> "@RETURN_VALUE" Then
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Response.Write(", " & Param.DotNetType.FullSqlTypesEquivalent & " param_" & ParamName)
                End If
            Next
        End If

        Response.WriteLine(") {")

        Response.WriteLine("")

        Response.WriteLine("			this.sqlConnection = sqlConnection;")
        Response.WriteLine("			this.LastKnownConnectionType = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection;")
        ' The table defaults to the procedure literal, and the following lines clear primaryKey
        ' for data-key controls, just as in the plain connection-string overload.
        Response.WriteLine("			this.tableName = """ & StoredProcedureName & """;")

        If Control_UsesDataKeys = True Then
            Response.WriteLine("			this.primaryKey = String.Empty;")
        End If

        Response.WriteLine("")

        Response.WriteLine("#if OLYMARS_DEBUG")

        Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
        Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")

        Response.WriteLine("")

        Response.WriteLine("				bool NotAlreadyOpened = false;")
        ' Opening only a Closed connection and closing only what was opened keeps the caller's
        ' connection state unchanged across Initialize.
        Response.WriteLine("				if (sqlConnection.State == System.Data.ConnectionState.Closed) {")

        Response.WriteLine("")

        Response.WriteLine("					NotAlreadyOpened = true;")
        Response.WriteLine("					sqlConnection.Open();")
        Response.WriteLine("				}")

        Response.WriteLine("")

        Response.WriteLine("				System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")

        Response.WriteLine("")

        Response.WriteLine("				sqlCommand.CommandType = System.Data.CommandType.Text;")
        Response.WriteLine("				sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & StoredProcedure.Name.Replace("'", "''") & "'"";")

        Response.WriteLine("")

        Response.WriteLine("				int CurrentRevision = (int)sqlCommand.ExecuteScalar();")

        Response.WriteLine("")

        Response.WriteLine("				if (NotAlreadyOpened) {")

        Response.WriteLine("")

        Response.WriteLine("					sqlConnection.Close();")
        Response.WriteLine("				}")

        Response.WriteLine("")

        Response.WriteLine("				int OriginalRevision = ((" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")

        Response.WriteLine("				if (CurrentRevision != OriginalRevision) {")

        Response.WriteLine("")

        Response.WriteLine("					throw new System.InvalidOperationException(" & Get_OlyMarsDebug_ErrorMessage(StoredProcedure) & ");")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("#endif")

        Response.WriteLine("")

        If SqlObjectType <> SqlObjectType.SpNone Then
            For Each Param In StoredProcedure.Parameters
                Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                Select Case Param.Name
                    Case "@RETURN_VALUE"
                    Case "@ReturnXML"
                    Case Else
                        ' This is the last copy loop emitted. Every Initialize overload ends by
                        ' storing the parameter values, so RefreshData always sees the values from
                        ' the most recent call.
                        Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                End Select
            Next
        Else
            For Each Param In StoredProcedure.Parameters
                If Param.Name <> "@RETURN_VALUE" Then
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Response.WriteLine("			this.param_" & ParamName & " = param_" & ParamName & ";")
                End If
            Next
        End If

        Response.WriteLine("		}")

        Response.WriteLine("")

        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Load or reloads the chosen resultset returned by the stored procedure.")
        Response.WriteLine("		/// In order to successfully call this method, you need to call first the Initialize method.")
        Response.WriteLine("		/// </summary>")
        ' Delegates with -1 for both startRecord and maxRecords. Execute receives those values
        ' unchanged, and the doc text presents this overload as loading the whole resultset rather
        ' than a subset.
        Response.WriteLine("		public void RefreshData() {")

        Response.WriteLine("")

        Response.WriteLine("			this.RefreshData(-1, -1);")
        Response.WriteLine("		}")

        Response.WriteLine("")

        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Load or reloads a subset of the chosen resultset returned by the stored procedure.")
        Response.WriteLine("		/// In order to successfully call this method, you need to call first the Initialize method.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""startRecord"">The zero-based record number to start with.</param>")
        Response.WriteLine("		/// <param name=""maxRecords"">The maximum number of records to retrieve.</param>")
        ' startRecord and maxRecords are passed straight to the wrapper's Execute with no range
        ' check in the emitted code.
        Response.WriteLine("		public void RefreshData(int startRecord, int maxRecords) {")

        Response.WriteLine("")

        ' Initialize must be called first: None means no overload has run yet, and the connection
        ' switch below would otherwise have nothing to use.
        Response.WriteLine("			if (this.LastKnownConnectionType == " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.None) {")

        Response.WriteLine("")

        Response.WriteLine("				throw new InvalidOperationException(""You must call the 'Initialize' method before calling this method."");")
        Response.WriteLine("			}")

        Response.WriteLine("")

        ' A new parameter object is built on every call, so values from the previous Execute are
        ' not carried over. The instance stays in this.param afterwards for SP_Parameter and for
        ' the exception on failure.
        Response.WriteLine("			this.param = new Params." & GetProperName(StoredProcedureName, True) & "();")

        Response.WriteLine("")

        ' Only the two connection kinds that Initialize can set are handled; None has already been
        ' excluded above.
        Response.WriteLine("			switch (this.LastKnownConnectionType) {")

        Response.WriteLine("")

        Response.WriteLine(" 				case " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString:")
        Response.WriteLine("					this.param.SetUpConnection(this.connectionString);")
        Response.WriteLine("					break;")

        Response.WriteLine("")

        Response.WriteLine(" 				case " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection:")
        Response.WriteLine("					this.param.SetUpConnection(this.sqlConnection);")
        Response.WriteLine("					break;")
        Response.WriteLine("			}")

        Response.WriteLine("")

        ' Only the stored values that are not Null are copied, so a parameter the caller left
        ' unset keeps whatever the new parameter object holds by default. GetParameterName
        ' supplies the property name on the parameter class, which is not derived the same way as
        ' the param_ field name.
        If SqlObjectType <> SqlObjectType.SpNone Then
            For Each Param In StoredProcedure.Parameters

                Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                Select Case Param.Name
                    Case "@RETURN_VALUE"
                    Case "@ReturnXML"
                    Case Else
                        Response.WriteLine("")
                        Response.WriteLine("			if (!this.param_" & ParamName & ".IsNull) {")

                        Response.WriteLine("")

                        ' For a stored param_Id that is not Null, this emits this.param.<name from
                        ' GetParameterName> = this.param_Id inside the IsNull guard.
                        Response.WriteLine("				this.param." & GetParameterName(Param) & " = this.param_" & ParamName & ";")
                        Response.WriteLine("			}")
                End Select
            Next
        Else
            For Each Param In StoredProcedure.Parameters
                If Param.Name <> "@RETURN_VALUE" Then
                    Dim ParamName As String = GetProperName(Param.Name.Substring(1), False)

                    Response.WriteLine("")

                    Response.WriteLine("			if (!this.param_" & ParamName & ".IsNull) {")

                    Response.WriteLine("")

                    Response.WriteLine("				this.param." & GetParameterName(Param) & " = this.param_" & ParamName & ";")
                    Response.WriteLine("			}")
                End If
            Next
        End If

        Response.WriteLine("")

        ' DS starts null and is filled through the ref argument of Execute.
        Response.WriteLine("			System.Data.DataSet DS = null;")

        Response.WriteLine("			")

        Response.WriteLine("			SPs." & GetProperName(StoredProcedureName, True) & " SP = new SPs." & GetProperName(StoredProcedureName, True) & "();")

        ' Execute takes the parameter object and DS by reference and returns a bool. True leads to
        ' binding, and false to disposal of the wrapper and a CustomException. The bound table is
        ' DS.Tables[this.tableName].DefaultView, so tableName must name a table in the returned
        ' DataSet.
        Response.WriteLine("			if (SP.Execute(ref this.param, ref DS, startRecord, maxRecords)) {")

        Response.WriteLine("")

        If Context = "Windows" Then
            ' The flag is raised before the DataSource assignment and lowered right after it, so
            ' only events raised during that assignment see it as true.
            Response.WriteLine("				this.bindingInProgress = true;")
        End If

        '***************************************************************************
        '*
        '* Change code based on the 3 following cases.
        '*
        '***************************************************************************
        Response.WriteLine("				this.DataSource = DS.Tables[this.tableName].DefaultView;")

        '***************************************************************************
        '*
        '* Change code based on the 3 following cases.
        '*
        '***************************************************************************
        If Context = "Windows" Then

            ' On the Windows success path, the wrapper is disposed after binding; the Web success
            ' path and the failure path dispose it as well.
            Response.WriteLine("				this.bindingInProgress = false;")
            Response.WriteLine("				SP.Dispose();")

        Else
            If Context = "Web" Then

                ' DataKeyField is set only for DataGrid and DataList, the Web controls here that
                ' expose that property.
                If ClassName = "DataGrid" Or ClassName = "DataList" Then

                    ' For SpNone, the key comes from the caller through primaryKey and is applied
                    ' only when it is non-empty. For other types, the name of the related table's
                    ' first primary key column is written into the generated code; nothing is
                    ' written if the table has no primary key, and with a composite key only its
                    ' first column is used.
                    If SqlObjectType = SqlObjectType.SpNone Then
                        Response.WriteLine("				if (this.primaryKey.Length != 0) {")

                        Response.WriteLine("")

                        Response.WriteLine("					this.DataKeyField = this.primaryKey;")
                        Response.WriteLine("				}")
                    ElseIf Table.PrimaryKeys.Count > 0 Then
                        Response.WriteLine("				this.DataKeyField = """ & Table.PrimaryKeys(0).Name & """;")
                    End If
                End If

                ' DataBind runs after DataKeyField is set, so the key field is in effect when the
                ' rows are bound.
                Response.WriteLine("				if (this.doDataBindAfterRefreshData) {")

                Response.WriteLine("")

                Response.WriteLine("					this.DataBind();")
                Response.WriteLine("				}")

                ' The Web wrapper is disposed whether or not DataBind ran.
                Response.WriteLine("				SP.Dispose();")
            End If
        End If

        Response.WriteLine("			}")

        Response.WriteLine("")

        ' When Execute returns false, nothing is bound and the previous DataSource stays in place.
        Response.WriteLine("			else {")

        Response.WriteLine("")

        Response.WriteLine("				SP.Dispose();")
        ' CustomException receives the parameter object as the failed Execute left it, together
        ' with the generated class name and "RefreshData", for example
        ' WebDataGridCustom_GetOrders.
        Response.WriteLine("				throw new " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".CustomException(this.param, """ & FilenameRadical & ClassName & "Custom_" & StoredProcedureName & """, ""RefreshData"");")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        ' Closes the generated class, and the next line closes the namespace opened before it.
        Response.WriteLine("	}")
        Response.WriteLine("}")

    End Sub

#End Region
End Class
#End Region
