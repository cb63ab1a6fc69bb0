' Generates the C# source of a sealed control class that displays one table's rows, for one of ten
' Windows or Web list and grid control kinds chosen by ClassType. CreateDataGridLike writes the
' whole class to Me.Response in one top-to-bottom pass: using directives, namespace, an optional
' revision attribute, fields, properties, Dispose, two Initialize overloads and two RefreshData
' overloads. The generated class keeps a connection mode in LastKnownConnectionType. Initialize
' sets that mode, and RefreshData and the connection getters check it, so callers must call
' Initialize before RefreshData. The table's foreign-key columns become FK_ fields and Initialize
' parameters, and RefreshData passes the non-null ones to the select procedure's parameter object
' as filters.
Option Strict On
Option Explicit On

Imports BuiltInGroupsExtension
Imports Olymars.Executor
Imports Olymars.SqlDbScan

Partial Public Class Group3

    ''' <summary>
    ''' Writes one complete C# source unit for the given table and control kind. The output must
    ''' stay balanced: the namespace brace opened here is closed by the very last WriteLine, and the
    ''' class brace by the one before it, so any new member has to be written between them.
    ''' </summary>
    Private Sub CreateDataGridLike(ByVal Table As Table, ByVal ClassType As CommonClass.WindowsWebObject)

        ' Called before any other output, so whatever it writes comes ahead of the using
        ' directives in the generated file.
        CommonClass.CSComment(Me.Application, Me.Response, Me.Source, 1, Me.DynamicParameters_Language.ToString(), Me.DynamicParameters_DeveloperAlias)

        ' Shared loop variable, reused by every For Each below over Table.Columns and
        ' Table.ForeignKeys.
        Dim ColumnData As Column = Nothing

        Dim ColumnName As String = Nothing

        Dim ControlType As String = Nothing
        Dim BaseClassName As String = Nothing
        Dim NamespaceName As String = Nothing
        ' The generated control reads its rows through the table's select procedure, so everything
        ' it calls is named after that procedure rather than after the table.
        Dim SpName As String = CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False)
        Dim Proc As StoredProcedure = Me.Application.StoredProcedures(SpName)
        ' DataClassName is used in three places: the Params class type, the SPs class type, and
        ' the name of the DataTable looked up in the returned DataSet. A change to how it is
        ' derived affects all three.
        Dim DataClassName As String = CommonClass.GetDataClassStoredProcedureName(Me.Application, Me.Source, Proc, False)
        Dim TableClassName As String = CommonClass.GetProperName(Table.Name, False)

        ' BaseClassName is reused in the class declaration, the summary text and the
        ' CustomException message, so all three always name the same base class.
        BaseClassName = CommonClass.GetBaseClassPath(ClassType, True)

        ' Picks the generated namespace and the Windows or Web flavour. Windows kinds append their
        ' suffix to the Windows namespace setting and Web kinds to the Web one, so a WinComboBox
        ' lands in "<windows namespace>.ComboBoxes". There is no Case Else: for any other value
        ' both variables stay Nothing, and none of the ControlType-specific members are written.
        Select Case ClassType

            Case CommonClass.WindowsWebObject.WinCheckedListBox

                NamespaceName = CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/WindowsNamespaceName") & ".CheckedListBoxes"
                ControlType = "Windows"

            Case CommonClass.WindowsWebObject.WinComboBox

                NamespaceName = CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/WindowsNamespaceName") & ".ComboBoxes"
                ControlType = "Windows"

            Case CommonClass.WindowsWebObject.WinDataGrid

                NamespaceName = CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/WindowsNamespaceName") & ".DataGrids"
                ControlType = "Windows"

            Case CommonClass.WindowsWebObject.WebDataGrid

                NamespaceName = CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/WebNamespaceName") & ".DataGrids"
                ControlType = "Web"

            Case CommonClass.WindowsWebObject.WinListBox

                NamespaceName = CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/WindowsNamespaceName") & ".ListBoxes"
                ControlType = "Windows"

            Case CommonClass.WindowsWebObject.WebListBox

                NamespaceName = CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/WebNamespaceName") & ".ListBoxes"
                ControlType = "Web"

            Case CommonClass.WindowsWebObject.WebCheckBoxList

                NamespaceName = CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/WebNamespaceName") & ".CheckBoxLists"
                ControlType = "Web"

            Case CommonClass.WindowsWebObject.WebDataList

                NamespaceName = CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/WebNamespaceName") & ".DataLists"
                ControlType = "Web"

            Case CommonClass.WindowsWebObject.WebDropDownList

                NamespaceName = CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/WebNamespaceName") & ".DropDownLists"
                ControlType = "Web"

            Case CommonClass.WindowsWebObject.WebRepeater

                NamespaceName = CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/WebNamespaceName") & ".Repeaters"
                ControlType = "Web"

        End Select

        'System imports
        Me.Response.WriteLine("using System;")

        ' The SPs and Params aliases both point into the data-classes namespace. The fields,
        ' SP_Parameter and RefreshData emitted later refer to the procedure and parameter classes
        ' only through these aliases.
        Me.Response.WriteLine("using SPs = " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".StoredProcedures;")

        Me.Response.WriteLine("using Params = " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".Parameters;")

        Me.Response.WriteLine("")

        ' Opens the namespace chosen in the Select Case above. It is closed by the final "}"
        ' written at the end of this method.
        Me.Response.WriteLine("namespace " & NamespaceName & " {")

        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & "/// <summary>")
        Me.Response.WriteLine(vbTab & "/// This class is based on a " & BaseClassName & " class and was built to display the '" & Table.Name & "' table content.")
        Me.Response.WriteLine(vbTab & "/// </summary>")

        'Olymars attribute
        Me.Response.WriteLine("#if OLYMARS_ATTRIBUTE || OLYMARS_DEBUG")
        ' Records the developer alias, the UTC generation time and Table.Version in the generated
        ' attribute. The debug check in both Initialize overloads reads
        ' SqlObjectDependancyRevision back from this attribute. Since it is emitted under
        ' OLYMARS_ATTRIBUTE || OLYMARS_DEBUG, it is always present whenever that OLYMARS_DEBUG
        ' check is compiled.
        Me.Response.WriteLine(vbTab & "[" & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformation(DeveloperName=""" & Me.DynamicParameters_DeveloperAlias & """, GeneratedOn=""" & System.DateTime.UtcNow.ToString("yyyy/MM/dd HH:mm:ss") & """, SqlObjectDependancyName=""" & Table.Name & """, SqlObjectDependancyRevision=" & Table.Version & ")]")
        Me.Response.WriteLine("#endif")

        'The class itself.
        Me.Response.WriteLine(vbTab & "[System.Drawing.ToolboxBitmap(typeof(" & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, Table, ClassType, False) & "), """ & ClassType.ToString() & ".bmp"")]")

        ' The class is sealed and derives from the control class given by BaseClassName, so the
        ' emitted DataSource, DataKeyField, DataBind and Dispose calls resolve against that base.
        Me.Response.WriteLine(vbTab & "public sealed class " & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, Table, ClassType, False) & " : " & BaseClassName & " {")

        Me.Response.WriteLine("")

        ' Holds the parameter object of the latest RefreshData call. It is exposed through
        ' SP_Parameter and disposed by Dispose.
        Me.Response.WriteLine(vbTab & vbTab & "private Params." & DataClassName & " param;")

        ' One FK_ field per foreign-key column, in column order, each starting as its type's Null.
        ' A field still Null at refresh time means no filter on that column.
        For Each ColumnData In Table.Columns

            If ColumnData.IsForeignKey = True Then

                ColumnName = CommonClass.GetProperName(ColumnData.Name, False)

                Me.Response.WriteLine(vbTab & vbTab & "private " & ColumnData.DotNetType.FullSqlTypesEquivalent & " FK_" & ColumnName & " = " & ColumnData.DotNetType.FullSqlTypesEquivalent & ".Null;")

            End If

        Next

        ' Only Windows controls get the binding flag. Web controls get doDataBindAfterRefreshData
        ' instead.
        If ControlType = "Windows" Then

            Me.Response.WriteLine(vbTab & vbTab & "private bool bindingInProgress = false;")

        End If

        Me.Response.WriteLine(vbTab & vbTab & "private string connectionString;")

        Me.Response.WriteLine(vbTab & vbTab & "private System.Data.SqlClient.SqlConnection sqlConnection;")

        ' Starts as None. Both Initialize overloads overwrite it, and RefreshData refuses to run
        ' while it is still None.
        Me.Response.WriteLine(vbTab & vbTab & "private " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType LastKnownConnectionType = " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.None;")

        If ControlType = "Web" Then

            ' Defaults to true, so a Web control binds automatically after each RefreshData unless
            ' the caller turns it off.
            Me.Response.WriteLine(vbTab & vbTab & "private bool doDataBindAfterRefreshData = true;")

        End If

        Me.Response.WriteLine("")

        ' Read-only view of the flag that RefreshData sets to true only while it assigns
        ' DataSource.
        If ControlType = "Windows" Then

            Me.Response.WriteLine(vbTab & vbTab & "/// <summary>")
            Me.Response.WriteLine(vbTab & vbTab & "/// Returns True if binding operation is in progress.")
            Me.Response.WriteLine(vbTab & vbTab & "/// </summary>")
            Me.Response.WriteLine(vbTab & vbTab & "public bool BindingInProgress {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & "get {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "return(this.bindingInProgress);")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
            Me.Response.WriteLine(vbTab & vbTab & "}")
            Me.Response.WriteLine("")

        End If

        Me.Response.WriteLine(vbTab & vbTab & "/// <summary>")
        Me.Response.WriteLine(vbTab & vbTab & "/// Returns the current type of connection that is going or has been used against the Sql Server database.")
        Me.Response.WriteLine(vbTab & vbTab & "/// </summary>")
        ' Reports whichever Initialize overload ran last, or None before either has run.
        Me.Response.WriteLine(vbTab & vbTab & "public " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType ConnectionType {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "get {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "return(this.LastKnownConnectionType);")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine(vbTab & vbTab & "}")
        Me.Response.WriteLine("")

        Me.Response.WriteLine(vbTab & vbTab & "/// <summary>")
        Me.Response.WriteLine(vbTab & vbTab & "/// Returns the connection string used to access the Sql Server database.")
        Me.Response.WriteLine(vbTab & vbTab & "/// </summary>")
        Me.Response.WriteLine(vbTab & vbTab & "public string ConnectionString {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "get {")
        Me.Response.WriteLine("")
        ' The getter checks the mode, not the field. If Initialize(string) and then
        ' Initialize(SqlConnection) are called, reading ConnectionString throws even though the
        ' earlier string is still stored.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (this.LastKnownConnectionType != " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString) {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "throw new InvalidOperationException(""The connection string was not set in the class constructor."");")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "return(this.connectionString);")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine(vbTab & vbTab & "}")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & "/// <summary>")
        Me.Response.WriteLine(vbTab & vbTab & "/// Returns the SqlConnection used to access the Sql Server database.")
        Me.Response.WriteLine(vbTab & vbTab & "/// </summary>")
        Me.Response.WriteLine(vbTab & vbTab & "public System.Data.SqlClient.SqlConnection SqlConnection {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "get {")
        Me.Response.WriteLine("")
        ' Same mode check as ConnectionString. After Initialize(string), reading SqlConnection
        ' throws.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (this.LastKnownConnectionType != " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection) {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "throw new InvalidOperationException(""The SqlConnection was not set in the class constructor."");")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "return(this.sqlConnection );")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine(vbTab & vbTab & "}")
        Me.Response.WriteLine("")

        Me.Response.WriteLine(vbTab & vbTab & "/// <summary>")
        Me.Response.WriteLine(vbTab & vbTab & "/// Returns the " & CommonClass.GetDataClassParameterName(Me.Application, Me.Source, Proc, True) & " class that was used to populate this control.")
        Me.Response.WriteLine(vbTab & vbTab & "/// </summary>")
        ' Returns the parameter object of the latest RefreshData. It is null before the first
        ' refresh.
        Me.Response.WriteLine(vbTab & vbTab & "public Params." & DataClassName & " SP_Parameter {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "get {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "return(this.param);")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine(vbTab & vbTab & "}")
        Me.Response.WriteLine("")

        Me.Response.WriteLine(vbTab & vbTab & "/// <summary>")
        Me.Response.WriteLine(vbTab & vbTab & "/// Disposes the current instance of this object.")
        Me.Response.WriteLine(vbTab & vbTab & "/// </summary>")

        ' Windows controls override the protected Dispose(bool) pattern. Web controls override the
        ' parameterless Dispose. The two emitted bodies differ in order and in guarding, so edit
        ' both when changing cleanup.
        If ControlType = "Windows" Then

            Me.Response.WriteLine(vbTab & vbTab & "/// <param name=""disposing"">true to release both managed and unmanaged resources; false to release only unmanaged resources.</param>")
            Me.Response.WriteLine(vbTab & vbTab & "protected override void Dispose(bool disposing) {")
            Me.Response.WriteLine("")
            ' Managed cleanup runs only when disposing is true: the parameter object is disposed
            ' and every FK_ field is reset to Null. base.Dispose(disposing) runs in both cases,
            ' after this block.
            Me.Response.WriteLine(vbTab & vbTab & vbTab & "if (disposing) {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (this.param != null) {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "this.param.Dispose();")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")

            ' Iterates Table.ForeignKeys here, while the field declarations iterate Table.Columns
            ' filtered by IsForeignKey. The reset lines therefore name fields of the first set.
            For Each ColumnData In Table.ForeignKeys

                ColumnName = CommonClass.GetProperName(ColumnData.Name, False)

                Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "this.FK_" & ColumnName & " = " & ColumnData.DotNetType.FullSqlTypesEquivalent & ".Null;")

            Next ColumnData

            Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
            Me.Response.WriteLine("")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & "base.Dispose(disposing);")
            Me.Response.WriteLine(vbTab & vbTab & "}")

        Else

            Me.Response.WriteLine(vbTab & vbTab & "public override void Dispose() {")
            Me.Response.WriteLine("")

            ' The Web variant writes the FK_ resets only when the table has a foreign key. It
            ' resets them before disposing the parameter object and calling base.Dispose().
            If Table.HasForeignKey = True Then

                For Each ColumnData In Table.ForeignKeys

                    Me.Response.WriteLine(vbTab & vbTab & vbTab & "this.FK_" & CommonClass.GetProperName(ColumnData.Name, False) & " = " & ColumnData.DotNetType.FullSqlTypesEquivalent & ".Null;")

                Next ColumnData

            End If

            Me.Response.WriteLine("")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & "if (this.param != null) {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "this.param.Dispose();")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
            Me.Response.WriteLine("")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & "base.Dispose();")
            Me.Response.WriteLine(vbTab & vbTab & "}")

        End If

        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & "/// <summary>")
        Me.Response.WriteLine(vbTab & vbTab & "/// Create a new instance of the " & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, Table, ClassType, True) & " class.")
        Me.Response.WriteLine(vbTab & vbTab & "/// </summary>")
        ' The constructor only calls the base constructor. All connection and filter state is
        ' supplied later through Initialize.
        Me.Response.WriteLine(vbTab & vbTab & "public " & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, Table, ClassType, False) & "() : base() {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & "}")
        Me.Response.WriteLine("")

        ' Only Web controls expose the DataBind switch, because only the Web branch of RefreshData
        ' calls DataBind.
        If ControlType = "Web" Then

            Me.Response.WriteLine(vbTab & vbTab & "/// <summary>")
            Me.Response.WriteLine(vbTab & vbTab & "/// Gets or sets the databinding behavior after the RefreshData method is called. True if DataBind has to be called after")
            Me.Response.WriteLine(vbTab & vbTab & "/// RefreshData call, False if not.")
            Me.Response.WriteLine(vbTab & vbTab & "/// </summary>")
            Me.Response.WriteLine(vbTab & vbTab & "public bool DoDataBindAfterRefreshData {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & "get {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "return(this.doDataBindAfterRefreshData);")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
            Me.Response.WriteLine("")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & "set {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "this.doDataBindAfterRefreshData = value;")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
            Me.Response.WriteLine(vbTab & vbTab & "}")
            Me.Response.WriteLine("")

        End If

        Me.Response.WriteLine(vbTab & vbTab & "/// <summary>")
        Me.Response.WriteLine(vbTab & vbTab & "/// Initializes the control. You need to specify how to connect to the SQL Server database and if you want to populate the whole table content")

        ' The "or only a subset" wording is emitted only when the table has foreign keys, matching
        ' whether Initialize has any FK_ parameters.
        If Table.HasForeignKey Then

            Me.Response.WriteLine(vbTab & vbTab & "/// or only a subset (based on its foreign keys).")

        End If

        Me.Response.WriteLine(vbTab & vbTab & "/// </summary>")
        Me.Response.WriteLine(vbTab & vbTab & "/// <param name=""connectionString"">A valid connection string to the database.</param>")

        For Each ColumnData In Table.Columns

            If ColumnData.IsForeignKey = True Then

                ColumnName = CommonClass.GetProperName(ColumnData.Name, False)

                Me.Response.WriteLine(vbTab & vbTab & "/// <param name=""FK_" & ColumnName & """>Value for this foreign key.</param>")

            End If

        Next ColumnData

        ' Write (not WriteLine) keeps the signature on one line while each foreign-key parameter
        ' is appended in column order. For example, columns Id, B (FK) and C (FK) give (string
        ' connectionString, <B's type> FK_B, <C's type> FK_C).
        Me.Response.Write(vbTab & vbTab & "public void Initialize(string connectionString")

        For Each ColumnData In Table.Columns

            If ColumnData.IsForeignKey = True Then

                ColumnName = CommonClass.GetProperName(ColumnData.Name, False)

                Me.Response.Write(", " & ColumnData.DotNetType.FullSqlTypesEquivalent & " FK_" & ColumnName)

            End If

        Next ColumnData

        Me.Response.WriteLine(") {")
        Me.Response.WriteLine("")
        ' Only null is rejected here. An empty string is stored as is, and in the debug check it
        ' triggers the configuration-file and registry fallbacks.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "if (connectionString == null) {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "throw new ArgumentNullException(""connectionString"", ""connectionString can be an empty string but can not be null."");")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine("")
        ' The connection string and mode are stored before the debug revision check. If that check
        ' throws, the control is already initialized with the new connection, but the FK_ fields
        ' keep their previous values.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "this.connectionString = connectionString;")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "this.LastKnownConnectionType = " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString;")
        Me.Response.WriteLine("")
        Me.Response.WriteLine("#if OLYMARS_DEBUG")
        ' The check runs when the OlymarsDebugCheck app setting is absent or is exactly "True".
        ' Any other value, including "true", skips it.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "string DebugConnectionString = connectionString;")
        Me.Response.WriteLine("")
        ' Fallback order for the check's own connection: the argument, then the configuration-file
        ' value, then the registry value. If all are empty the check is skipped. Only this local
        ' variable changes; the stored connectionString does not.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (DebugConnectionString.Length == 0) {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "DebugConnectionString = " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".Information.GetConnectionStringFromConfigurationFile;")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (DebugConnectionString.Length == 0) {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "DebugConnectionString = " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".Information.GetConnectionStringFromRegistry;")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (DebugConnectionString.Length != 0) {")
        Me.Response.WriteLine("")
        ' A separate connection used only for the check. It is closed in the finally block whether
        ' or not the query succeeds.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "System.Data.SqlClient.SqlConnection sqlConnection = new System.Data.SqlClient.SqlConnection(DebugConnectionString);")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "int CurrentRevision;")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "try {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "sqlConnection.Open();")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "sqlCommand.CommandType = System.Data.CommandType.Text;")
        ' Doubling single quotes lets the table name sit inside the T-SQL string literal, so a
        ' name like Order's is emitted as 'Order''s'.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & Table.Name.Replace("'", "''") & "'"";")
        Me.Response.WriteLine("")
        ' The scalar is unboxed straight to int. If no sysobjects row matches, ExecuteScalar
        ' returns null and the cast throws instead of the revision comparison running.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "CurrentRevision = (int)sqlCommand.ExecuteScalar();")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "finally {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "sqlConnection.Close();")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine("")
        ' Compares the revision read from the database with the one baked into the class
        ' attribute. Any difference throws, so a table altered after generation fails at
        ' Initialize rather than at refresh.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "int OriginalRevision = ((" & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if (CurrentRevision != OriginalRevision) {")
        Me.Response.WriteLine("")
        ' The text from Get_OlyMarsDebug_ErrorMessage is inserted as a C# expression, not quoted
        ' here, so it must already be a valid C# string expression.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "throw new System.InvalidOperationException(" & CommonClass.Get_OlyMarsDebug_ErrorMessage(Table) & ");")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine("#endif")
        Me.Response.WriteLine("")

        ' The FK_ parameters are copied into the fields only after the debug check passes.
        For Each ColumnData In Table.Columns

            If ColumnData.IsForeignKey = True Then

                ColumnName = CommonClass.GetProperName(ColumnData.Name, False)

                Me.Response.WriteLine(vbTab & vbTab & vbTab & "this.FK_" & ColumnName & " = FK_" & ColumnName & ";")

            End If

        Next ColumnData

        Me.Response.WriteLine(vbTab & vbTab & "}")
        Me.Response.WriteLine("")

        Me.Response.WriteLine(vbTab & vbTab & "/// <summary>")
        Me.Response.WriteLine(vbTab & vbTab & "/// Initializes the control. You need to specify how to connect to the SQL Server database and if you want to populate the whole table content")

        If Table.HasForeignKey Then

            Me.Response.WriteLine(vbTab & vbTab & "/// or only a subset (based on its foreign keys).")

        End If

        Me.Response.WriteLine(vbTab & vbTab & "/// </summary>")
        Me.Response.WriteLine(vbTab & vbTab & "/// <param name=""sqlConnection"">A valid SqlConnection object.")
        Me.Response.WriteLine(vbTab & vbTab & "/// If it is not opened, it will be opened when used then closed again after the job is done.</param>")

        For Each ColumnData In Table.Columns

            If ColumnData.IsForeignKey = True Then

                ColumnName = CommonClass.GetProperName(ColumnData.Name, False)

                Me.Response.WriteLine(vbTab & vbTab & "/// <param name=""FK_" & ColumnName & """>Value for this foreign key.</param>")

            End If

        Next ColumnData

        ' Same signature layout as the string overload, with the caller's SqlConnection as the
        ' first parameter.
        Me.Response.Write(vbTab & vbTab & "public void Initialize(System.Data.SqlClient.SqlConnection sqlConnection")

        For Each ColumnData In Table.Columns

            If ColumnData.IsForeignKey = True Then

                ColumnName = CommonClass.GetProperName(ColumnData.Name, False)

                Me.Response.Write(", " & ColumnData.DotNetType.FullSqlTypesEquivalent & " FK_" & ColumnName)

            End If

        Next ColumnData

        Me.Response.WriteLine(") {")
        Me.Response.WriteLine("")
        ' The connection is stored without a null check, in contrast to the string overload.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "this.sqlConnection= sqlConnection;")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "this.LastKnownConnectionType = " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection;")
        Me.Response.WriteLine("")
        Me.Response.WriteLine("#if OLYMARS_DEBUG")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
        Me.Response.WriteLine("")
        ' The check opens the caller's connection only if it is Closed, and closes it again only
        ' in that case. A connection the caller passed already open is left open.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "bool NotAlreadyOpened = false;")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (sqlConnection.State == System.Data.ConnectionState.Closed) {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "NotAlreadyOpened = true;")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "sqlConnection.Open();")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "int CurrentRevision;")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "try {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "sqlCommand.CommandType = System.Data.CommandType.Text;")
        ' Same quote doubling and schema_ver query as in the string overload, but it runs on the
        ' caller's connection.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & Table.Name.Replace("'", "''") & "'"";")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "CurrentRevision = (int)sqlCommand.ExecuteScalar();")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "finally {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (NotAlreadyOpened) {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "sqlConnection.Close();")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "int OriginalRevision = ((" & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (CurrentRevision != OriginalRevision) {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "throw new System.InvalidOperationException(" & CommonClass.Get_OlyMarsDebug_ErrorMessage(Table) & ");")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine("#endif")
        Me.Response.WriteLine("")

        ' As in the string overload, the foreign-key values are stored last, after the debug
        ' check.
        For Each ColumnData In Table.Columns

            If ColumnData.IsForeignKey = True Then

                ColumnName = CommonClass.GetProperName(ColumnData.Name, False)

                Me.Response.WriteLine(vbTab & vbTab & vbTab & "this.FK_" & ColumnName & " = FK_" & ColumnName & ";")

            End If

        Next ColumnData

        Me.Response.WriteLine(vbTab & vbTab & "}")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & "/// <summary>")
        Me.Response.WriteLine(vbTab & vbTab & "/// Load or reloads all the table content.")
        Me.Response.WriteLine(vbTab & vbTab & "/// In order to successfully call this method, you need to call first the Initialize method.")
        Me.Response.WriteLine(vbTab & vbTab & "/// </summary>")
        ' Passes -1 for both arguments unchanged to SP.Execute, which decides what they mean.
        Me.Response.WriteLine(vbTab & vbTab & "public void RefreshData() {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "this.RefreshData(-1, -1);")
        Me.Response.WriteLine(vbTab & vbTab & "}")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & "/// <summary>")
        Me.Response.WriteLine(vbTab & vbTab & "/// Load or reloads a subset of the table content. In order to successfully call this method, you need to call first")
        Me.Response.WriteLine(vbTab & vbTab & "/// the Initialize method.")
        Me.Response.WriteLine(vbTab & vbTab & "/// </summary>")
        Me.Response.WriteLine(vbTab & vbTab & "/// <param name=""startRecord"">The zero-based record number to start with.</param>")
        Me.Response.WriteLine(vbTab & vbTab & "/// <param name=""maxRecords"">The maximum number of records to retrieve.</param>")
        Me.Response.WriteLine(vbTab & vbTab & "public void RefreshData(int startRecord, int maxRecords) {")
        Me.Response.WriteLine("")
        ' Guards against refreshing before either Initialize overload has set a connection mode.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "if (this.LastKnownConnectionType == " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.None) {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "throw new InvalidOperationException(""You must call the 'Initialize' method before calling this method."");")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine("")
        ' A fresh parameter object is built on every refresh, so filters are rebuilt from the
        ' current FK_ fields each time rather than carried over from the previous call.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "this.param = new Params." & DataClassName & "(true);")
        Me.Response.WriteLine("")
        ' Routes whichever connection the last Initialize supplied into the parameter object. The
        ' None case never reaches here because of the guard above.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "switch (this.LastKnownConnectionType) {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(" " & vbTab & vbTab & vbTab & vbTab & "case " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString:")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "this.param.SetUpConnection(this.connectionString);")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "break;")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(" " & vbTab & vbTab & vbTab & vbTab & "case " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection:")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "this.param.SetUpConnection(this.sqlConnection);")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "break;")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine("")

        ' Each foreign key becomes a filter only when its field is not Null. With FK_B set and
        ' FK_C Null, only B's parameter is assigned, and the procedure receives no value for C.
        For Each ColumnData In Table.Columns

            If ColumnData.IsForeignKey = True Then

                ColumnName = CommonClass.GetProperName(ColumnData.Name, False)

                Me.Response.WriteLine(vbTab & vbTab & vbTab & "if (!this.FK_" & ColumnName & ".IsNull) {")
                Me.Response.WriteLine("")
                ' GetParameterName maps the column to the matching property on the parameter
                ' class, which may differ from the FK_ field name.
                Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "this.param." & CommonClass.GetParameterName(ColumnData) & " = this.FK_" & ColumnName & ";")
                Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
                Me.Response.WriteLine("")

            End If

        Next ColumnData

        Me.Response.WriteLine(vbTab & vbTab & vbTab & "System.Data.DataSet DS = null;")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "")
        ' The procedure object is created per call and disposed on both the success and the
        ' failure branch below.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "SPs." & DataClassName & " SP = new SPs." & DataClassName & "(false);")
        ' Execute fills DS by reference and may also update this.param by reference. A false
        ' result leads to the exception branch, with the parameter object attached.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "if (SP.Execute(ref this.param, ref DS, startRecord, maxRecords)) {")
        Me.Response.WriteLine("")

        If ControlType = "Windows" Then

            ' The flag is true only while DataSource is being assigned, and BindingInProgress
            ' exposes it to outside code.
            Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "this.bindingInProgress = true;")

        End If

        ' The DataTable is looked up by DataClassName, so it must carry the same name that the
        ' Params and SPs classes use.
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "this.DataSource = DS.Tables[""" & DataClassName & """].DefaultView;")

        ' DataKeyField is set only for WebDataList and WebDataGrid, and only when the table has a
        ' primary key. It uses the first primary-key column's raw name, so a key on (A, B) gives
        ' "A".
        If Table.PrimaryKeys.Count <> 0 And (ClassType = CommonClass.WindowsWebObject.WebDataList Or ClassType = CommonClass.WindowsWebObject.WebDataGrid) Then

            Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "this.DataKeyField = """ & Table.PrimaryKeys(0).Name & """;")

        End If

        If ControlType = "Windows" Then

            Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "this.bindingInProgress = false;")

        ElseIf ControlType = "Web" Then

            ' DataBind runs only when DoDataBindAfterRefreshData is true. Setting it to false lets
            ' the caller adjust the control before binding it manually.
            Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (this.doDataBindAfterRefreshData) {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "this.DataBind();")
            Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")

        End If

        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "SP.Dispose();")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "else {")
        Me.Response.WriteLine("")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "SP.Dispose();")
        ' The exception receives the parameter object plus a location string of the form
        ' "<generated class> : <base class>" and the method name "RefreshData".
        Me.Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "throw new " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".CustomException(this.param, """ & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, Table, ClassType, False) & " : " & BaseClassName & """, ""RefreshData"");")
        Me.Response.WriteLine(vbTab & vbTab & vbTab & "}")
        Me.Response.WriteLine(vbTab & vbTab & "}")
        ' Closes the generated class. The next line closes the namespace opened after the using
        ' directives.
        Me.Response.WriteLine(vbTab & "}")
        Me.Response.WriteLine("}")

    End Sub

End Class
