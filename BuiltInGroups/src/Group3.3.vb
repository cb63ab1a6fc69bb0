Imports BuiltInGroupsExtension

Imports aspNetSqlDbScan = Olymars.SqlDbScan

Partial Public Class Group3

#Region "Common"
    ''' <summary>
    ''' Writes the C# lines that create one SqlParameter for a column and set its name, type, size,
    ''' source column and direction. The caller adds it to a command right after. Parameter name and
    ''' SourceColumn both use the proper name of the column, so the DataSet column the adapter reads
    ''' must carry that name. ForeignKey decides whether the value comes from the generated FK_
    ''' member or is written as DBNull.
    ''' </summary>
    Private Sub BuildParameter(ByVal Column As aspNetSqlDbScan.Column, ByVal ForeignKey As Boolean)

        ' Computed once and used for the parameter name, the source column and the FK_ test. The
        ' value line below recomputes the same name with the same arguments, so both FK_
        ' references match.
        Dim ParameterName As String = CommonClass.GetProperName(Column.Name, False)

        ' The generated code needs a local named sqlParameter already declared, and each call
        ' reassigns it.
        Me.Response.WriteLine("			sqlParameter = new System.Data.SqlClient.SqlParameter(""@" & ParameterName & """, " & Column.DotNetType.FullSqlDbTypeEquivalent & ", " & Column.Length.ToString & ");")
        ' SourceColumn ties the parameter to the DataSet column of that name. For insert, update
        ' and delete commands, the adapter takes the value for each changed row from that column.
        Me.Response.WriteLine("			sqlParameter.SourceColumn = """ & ParameterName & """;")
        ' Always Input at this point. The insert caller may overwrite it with InputOutput, so that
        ' line must come after this call and not before.
        Me.Response.WriteLine("			sqlParameter.Direction = System.Data.ParameterDirection.Input;")

        ' Only foreign-key columns get a value, read from the generated FK_ member, and fall back
        ' to DBNull when that member is null; every other column is always sent as DBNull.
        If ForeignKey Then
            ' IsNull is true for the Null value each FK_ field starts with. A table filled without
            ' foreign key values therefore sends DBNull for them.
            Me.Response.WriteLine("			if (!FK_" & ParameterName & ".IsNull) {")
            Me.Response.WriteLine("")
            ' The FK_ member is a System.Data.SqlTypes value and is given to the parameter as it
            ' stands.
            Me.Response.WriteLine("				sqlParameter.Value = FK_" & CommonClass.GetProperName(Column.Name, False) & ";")
            Me.Response.WriteLine("			}")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("			else {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("				sqlParameter.IsNullable = true;")
            Me.Response.WriteLine("				sqlParameter.Value = System.DBNull.Value;")
            Me.Response.WriteLine("			}")

        Else
            ' For insert, update and delete, the adapter replaces this DBNull with the row value
            ' through SourceColumn when it runs the command. For the select command, a key column
            ' that is not a foreign key stays DBNull.
            Me.Response.WriteLine("			sqlParameter.IsNullable = true;")
            Me.Response.WriteLine("			sqlParameter.Value = System.DBNull.Value;")
        End If

    End Sub

    ''' <summary>
    ''' Writes the C# lines for the extra bit parameter that goes with a non-key column of the
    ''' update procedure. Its name comes from GetSPConsiderNullParameterName, and the caller adds it
    ''' right after the column's own parameter. Value is written as a constant, so every row sent
    ''' through that command carries the same flag.
    ''' </summary>
    Private Sub BuildConsiderNullParameter(ByVal Column As aspNetSqlDbScan.Column, ByVal Value As Boolean)

        Dim ParameterName As String = CommonClass.GetSPConsiderNullParameterName(Column)

        ' Bit of size 1. Unlike BuildParameter, no SourceColumn is set, so the adapter never
        ' replaces this value with one from the row.
        Me.Response.WriteLine("			sqlParameter = new System.Data.SqlClient.SqlParameter(""@" & ParameterName & """, System.Data.SqlDbType.Bit, 1);")
        Me.Response.WriteLine("			sqlParameter.Direction = System.Data.ParameterDirection.Input;")
        ' Emits lowercase literals because C# needs true or false; Boolean.ToString would give
        ' True or False.
        Me.Response.WriteLine("			sqlParameter.Value = " & IIf(Value, "true", "false") & ";")

    End Sub
#End Region

#Region "WebFormulaProvider"
    ''' <summary>
    ''' Gives the output path of the file that CSSqlDataAdapter writes. It uses the same class-name
    ''' call with the same arguments, so the file name and class name stay in step. For example, a
    ''' class named RegionsAdapter gives SqlDataAdapters\CS\RegionsAdapter.cs.
    ''' </summary>
    Public Function CSSqlDataAdapter_GetName(ByVal Table As aspNetSqlDbScan.Table) As String

        ' Relative Windows path whose file name matches the generated adapter class name.
        Return "SqlDataAdapters\CS\" & CommonClass.GetSqlDataAdapterClassName(Me.Application, Me.Source, Table, False) & ".cs"

    End Function

    ''' <summary>
    ''' Writes one sealed C# class per table that builds a System.Data.SqlClient.SqlDataAdapter on
    ''' the table's select, insert, update (where the table has other columns than its keys) and
    ''' delete stored procedures and fills a DataSet with it. The Windows DataGrid control builds on
    ''' this class.
    ''' </summary>
    Public Sub CSSqlDataAdapter(ByVal Table As aspNetSqlDbScan.Table)

        ' Any exception raised while writing lands in the Catch below. It marks the template as
        ' failed and appends the exception text to the output.
        Try

            ' The success message is set first. Each early exit below overwrites both status code
            ' and message, so this text survives only when the whole class is written.
            Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' table.", Table.Name)

            ' A skipped table produces no output at all and is reported as ignored rather than as
            ' an error.
            If Table.MustBeIgnored Then
                Me.Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Ignore
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            ' A table without a primary key is also ignored rather than failed. The delete command
            ' built later sends only key columns, and the select command sends the keys too.
            If Not Table.HasPrimaryKey Then
                Me.Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Ignore
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no primary key. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            ' One adapter command per stored procedure; all four are mandatory, but for the update
            ' procedure of a table whose columns are all primary keys: Group1 writes none for it, and
            ' its adapter then has no UpdateCommand.
            Dim Commands() As String = {"SelectCommand", "InsertCommand", "UpdateCommand", "DeleteCommand"}
            ' Parallel to Commands: index i of one names the adapter property that runs the
            ' procedure at index i of the other. The command-building loop in the generated
            ' FillDataSet depends on this order.
            Dim Procedures() As CommonClass.SqlObjectType = {CommonClass.SqlObjectType.SpSelect, CommonClass.SqlObjectType.SpInsert, CommonClass.SqlObjectType.SpUpdate, CommonClass.SqlObjectType.SpDelete}
            ' True when every column is part of the primary key. For example, a link table whose
            ' two columns both form its key gives 2 = 2, so its update procedure is neither looked
            ' up nor wired.
            Dim KeysOnly As Boolean = Table.PrimaryKeys.Count = Table.Columns.Count
            For Each Procedure As CommonClass.SqlObjectType In Procedures
                If KeysOnly And Procedure = CommonClass.SqlObjectType.SpUpdate Then Continue For
                ' The lookup returns Nothing when the application has no procedure of that name.
                ' The name comes from GetSqlObjectName with the same arguments as the command text
                ' written later, so the procedure found here is the one the generated code calls.
                If Me.Application.StoredProcedures(CommonClass.GetSqlObjectName(Table, Procedure, False)) Is Nothing Then
                    Me.Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Error
                    Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' stored procedure does not exist and is unfortunately mandatory for this template. As a consequence, no code has been generated.", CommonClass.GetSqlObjectName(Table, Procedure, False))
                    ' Leaves on the first missing procedure, so the message names only that one.
                    Exit Sub
                End If
            Next

            ' The namespace holding ConnectionType, Information and the attribute class that the
            ' generated code refers to by full name.
            Dim DataClassesNamespace As String = CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName")
            Dim ClassName As String = CommonClass.GetSqlDataAdapterClassName(Me.Application, Me.Source, Table, False)
            ' The three ways to connect, named as the ConnectionType members, and their types.
            Dim Connections() As String = {"ConnectionString", "SqlConnection", "SqlTransaction"}
            ' Parallel to Connections. Index 0 is a string, 1 a connection and 2 a transaction.
            ' Both constructor loops use i for both arrays and for the i < 2 test, so the order
            ' matters.
            Dim ConnectionTypes() As String = {"string", "System.Data.SqlClient.SqlConnection", "System.Data.SqlClient.SqlTransaction"}

            ' The foreign keys lead the FillDataSet parameters, in column order: for example
            ' "System.Data.SqlTypes.SqlInt32 FK_RegionID, ".
            Dim ForeignKeyParameters As String = ""
            ' Passes the FillDataSet parameters on by name. Each is followed by ", " so the list
            ' can sit directly before "ref dataSet".
            Dim ForeignKeyArguments As String = ""
            ' The same names read from the instance fields. The overloads without foreign key
            ' parameters use them.
            Dim ForeignKeyFields As String = ""
            ' With no foreign keys, all three strings stay empty and the generated signatures
            ' reduce to their DataSet parts.
            For Each Column As aspNetSqlDbScan.Column In Table.ForeignKeys
                ' Each parameter has the SqlTypes type of its column, the same type used for the
                ' matching field declared in the class.
                ForeignKeyParameters &= Column.DotNetType.FullSqlTypesEquivalent & " FK_" & CommonClass.GetProperName(Column.Name, False) & ", "
                ForeignKeyArguments &= "FK_" & CommonClass.GetProperName(Column.Name, False) & ", "
                ForeignKeyFields &= "this.FK_" & CommonClass.GetProperName(Column.Name, False) & ", "
            Next

            ' Writes the header comment of the generated file, passing the language and developer
            ' alias.
            CommonClass.CSComment(Me.Application, Me.Response, Me.Source, 1, Me.DynamicParameters_Language.ToString(), Me.DynamicParameters_DeveloperAlias)

            Me.Response.WriteLine("using System;")
            Me.Response.WriteLine("")
            ' The adapter namespace is read from a different setting than DataClassesNamespace,
            ' which is why the data classes are always named in full.
            Me.Response.WriteLine("namespace " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/SqlDataAdaptersNamespaceName") & " {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("	/// <summary>")
            Me.Response.WriteLine("	/// This class allows you to build a complete and functional SqlDataAdapter for the [" & Table.Name & "] table.")
            Me.Response.WriteLine("	/// </summary>")
            Me.Response.WriteLine("#if OLYMARS_ATTRIBUTE || OLYMARS_DEBUG")
            ' The attribute is compiled only when either symbol is defined. It records the
            ' developer alias, the generation time in UTC, the table name and the table version.
            Me.Response.WriteLine("	[" & DataClassesNamespace & ".OlymarsInformation(DeveloperName=""" & Me.DynamicParameters_DeveloperAlias & """, GeneratedOn=""" & DateTime.UtcNow.ToString("yyyy/MM/dd HH:mm:ss") & """, SqlObjectDependancyName=""" & Table.Name & """, SqlObjectDependancyRevision=" & Table.Version & ")]")
            Me.Response.WriteLine("#endif")
            Me.Response.WriteLine("	public sealed class " & ClassName & " {")
            Me.Response.WriteLine("")
            ' Stays null until a FillDataSet call builds it, so the SqlDataAdapter property
            ' returns null before the first fill.
            Me.Response.WriteLine("		private System.Data.SqlClient.SqlDataAdapter sqlDataAdapter = null;")
            Me.Response.WriteLine("		private string connectionString;")
            Me.Response.WriteLine("		private System.Data.SqlClient.SqlConnection sqlConnection;")
            Me.Response.WriteLine("		private System.Data.SqlClient.SqlTransaction sqlTransaction;")
            ' Starts at None and is set by whichever constructor runs. The connection getters and
            ' FillDataSet both test it.
            Me.Response.WriteLine("		private " & DataClassesNamespace & ".ConnectionType LastKnownConnectionType = " & DataClassesNamespace & ".ConnectionType.None;")
            Me.Response.WriteLine("		private int commandTimeOut = 30;")
            ' The DataSet table name defaults to the database table name. The foreign key
            ' constructors may replace it.
            Me.Response.WriteLine("		private string tableName = """ & Table.Name & """;")
            For Each Column As aspNetSqlDbScan.Column In Table.ForeignKeys
                ' Each foreign key field starts at its SqlTypes Null value, so BuildParameter's
                ' IsNull test sends DBNull until a constructor supplies a value.
                Me.Response.WriteLine("		private " & Column.DotNetType.FullSqlTypesEquivalent & " FK_" & CommonClass.GetProperName(Column.Name, False) & " = " & Column.DotNetType.FullSqlTypesEquivalent & ".Null;")
            Next
            Me.Response.WriteLine("")

            ' One constructor per connection kind: i = 0 takes the string, 1 the SqlConnection and
            ' 2 the SqlTransaction.
            For i As Integer = 0 To 2
                ' The same camel-cased name serves as constructor argument, field assigned and
                ' field returned by the getter, so it must match one of the three fields declared
                ' above.
                Dim ArgumentName As String = CommonClass.GetCamelCased(Connections(i))
                Me.Response.WriteLine("		/// <summary>")
                Me.Response.WriteLine("		/// Create a new instance of the " & ClassName & " class.")
                Me.Response.WriteLine("		/// </summary>")
                Me.Response.WriteLine("		public " & ClassName & "(" & ConnectionTypes(i) & " " & ArgumentName & ") {")
                Me.Response.WriteLine("")
                ' Tests only for a null reference. An empty connection string passes this check
                ' and is then looked up below.
                Me.Response.WriteLine("			if (" & ArgumentName & " == null) {")
                Me.Response.WriteLine("")
                Me.Response.WriteLine("				throw new ArgumentNullException(""" & ArgumentName & """);")
                Me.Response.WriteLine("			}")
                Me.Response.WriteLine("")
                ' A blank connection string is looked up in the configuration file, then in the
                ' registry, as the documentation of the constructor says.
                If i = 0 Then
                    ' Only the string constructor does this lookup. The second test runs only if
                    ' the configuration file also gave an empty string.
                    Me.Response.WriteLine("			if (connectionString.Length == 0) {")
                    Me.Response.WriteLine("")
                    Me.Response.WriteLine("				connectionString = " & DataClassesNamespace & ".Information.GetConnectionStringFromConfigurationFile;")
                    Me.Response.WriteLine("			}")
                    Me.Response.WriteLine("")
                    Me.Response.WriteLine("			if (connectionString.Length == 0) {")
                    Me.Response.WriteLine("")
                    Me.Response.WriteLine("				connectionString = " & DataClassesNamespace & ".Information.GetConnectionStringFromRegistry;")
                    Me.Response.WriteLine("			}")
                    Me.Response.WriteLine("")
                End If
                ' The argument has the same name as the field, so "this." is needed to reach the
                ' field.
                Me.Response.WriteLine("			this." & ArgumentName & " = " & ArgumentName & ";")
                ' Each constructor records exactly one connection kind. The foreign key
                ' constructors reach this line through this(...), so they record one too.
                Me.Response.WriteLine("			this.LastKnownConnectionType = " & DataClassesNamespace & ".ConnectionType." & Connections(i) & ";")
                Me.Response.WriteLine("		}")
                Me.Response.WriteLine("")
                ' The Windows DataGrid control gives its foreign key values and its DataSet table
                ' name with the connection, then calls FillDataSet with the DataSet only.
                If i < 2 Then
                    Me.Response.WriteLine("		/// <summary>")
                    Me.Response.WriteLine("		/// Create a new instance of the " & ClassName & " class that fills the tableName table of a DataSet with the records of these foreign key values.")
                    Me.Response.WriteLine("		/// </summary>")
                    ' Chained through this(argument), so the null check, the blank-string lookup
                    ' and the connection kind run first; the foreign keys and table name are
                    ' stored afterwards. With no foreign keys, this still yields an overload
                    ' taking only the connection and the table name. No such overload is written
                    ' for a transaction.
                    Me.Response.WriteLine("		public " & ClassName & "(" & ConnectionTypes(i) & " " & ArgumentName & ", " & ForeignKeyParameters & "string tableName) : this(" & ArgumentName & ") {")
                    Me.Response.WriteLine("")
                    For Each Column As aspNetSqlDbScan.Column In Table.ForeignKeys
                        ' The parameter hides the field of the same name, so "this." is needed on
                        ' the left side.
                        Me.Response.WriteLine("			this.FK_" & CommonClass.GetProperName(Column.Name, False) & " = FK_" & CommonClass.GetProperName(Column.Name, False) & ";")
                    Next
                    Me.Response.WriteLine("			this.tableName = tableName;")
                    Me.Response.WriteLine("		}")
                    Me.Response.WriteLine("")
                End If
            Next

            Me.Response.WriteLine("		/// <summary>")
            Me.Response.WriteLine("		/// Returns the underlying System.Data.SqlClient.SqlDataAdapter object.")
            Me.Response.WriteLine("		/// </summary>")
            Me.Response.WriteLine("		public System.Data.SqlClient.SqlDataAdapter SqlDataAdapter {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("			get {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("				return(this.sqlDataAdapter);")
            Me.Response.WriteLine("			}")
            Me.Response.WriteLine("		}")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("		/// <summary>")
            Me.Response.WriteLine("		/// Returns the current type of connection that is going or has been used against the Sql Server database.")
            Me.Response.WriteLine("		/// </summary>")
            Me.Response.WriteLine("		public " & DataClassesNamespace & ".ConnectionType ConnectionType {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("			get {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("				return(this.LastKnownConnectionType);")
            Me.Response.WriteLine("			}")
            Me.Response.WriteLine("		}")
            Me.Response.WriteLine("")
            ' One getter per connection kind, named after its ConnectionType member.
            For i As Integer = 0 To 2
                Me.Response.WriteLine("		/// <summary>")
                Me.Response.WriteLine("		/// Returns the " & Connections(i) & " used to access the Sql Server database.")
                Me.Response.WriteLine("		/// </summary>")
                Me.Response.WriteLine("		public " & ConnectionTypes(i) & " " & Connections(i) & " {")
                Me.Response.WriteLine("")
                Me.Response.WriteLine("			get {")
                Me.Response.WriteLine("")
                ' Only the kind given to the constructor can be read. For example, an instance
                ' built from a SqlConnection throws on both the ConnectionString and
                ' SqlTransaction getters.
                Me.Response.WriteLine("				if (this.LastKnownConnectionType != " & DataClassesNamespace & ".ConnectionType." & Connections(i) & ") {")
                Me.Response.WriteLine("")
                Me.Response.WriteLine("					throw new InvalidOperationException(""The " & Connections(i) & " was not set in the class constructor."");")
                Me.Response.WriteLine("				}")
                Me.Response.WriteLine("")
                Me.Response.WriteLine("				return(this." & CommonClass.GetCamelCased(Connections(i)) & ");")
                Me.Response.WriteLine("			}")
                Me.Response.WriteLine("		}")
                Me.Response.WriteLine("")
            Next
            Me.Response.WriteLine("		/// <summary>")
            Me.Response.WriteLine("		/// Sets or returns the time-out (in seconds) to be use by the ADO command objects. Default value is 30 seconds.")
            Me.Response.WriteLine("		/// </summary>")
            ' The value is read when FillDataSet builds its commands, so a change takes effect
            ' from the next FillDataSet call on.
            Me.Response.WriteLine("		public int CommandTimeOut {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("			get {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("				return(this.commandTimeOut);")
            Me.Response.WriteLine("			}")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("			set {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("				this.commandTimeOut = value;")
            Me.Response.WriteLine("			}")
            Me.Response.WriteLine("		}")
            Me.Response.WriteLine("")

            ' The shorter FillDataSet overloads pass on to the last one; -1, -1 stands for all the
            ' records. Without the foreign keys, they use those given to the constructor.
            Dim Signatures() As String = {"", ", int startRecord, int maxRecords", ", string tableName"}
            ' Parallel to Signatures. Overload i = 1 forwards startRecord and maxRecords with
            ' this.tableName; i = 2 forwards the given tableName with -1, -1.
            Dim Arguments() As String = {"this.tableName, -1, -1", "this.tableName, startRecord, maxRecords", "tableName, -1, -1"}
            For i As Integer = 0 To 2
                Me.Response.WriteLine("		/// <summary>")
                Me.Response.WriteLine("		/// Configures the SqlDataAdapter and populates the supplied DataSet object.")
                Me.Response.WriteLine("		/// </summary>")
                ' Foreign keys come first, then the ref DataSet, then the extra parameters. For
                ' example, with no foreign keys, i = 0 gives FillDataSet(ref System.Data.DataSet
                ' dataSet).
                Me.Response.WriteLine("		public void FillDataSet(" & ForeignKeyParameters & "ref System.Data.DataSet dataSet" & Signatures(i) & ") {")
                Me.Response.WriteLine("")
                Me.Response.WriteLine("			this.FillDataSet(" & ForeignKeyArguments & "ref dataSet, " & Arguments(i) & ");")
                Me.Response.WriteLine("		}")
                Me.Response.WriteLine("")
                ' Written only when foreign keys exist, because without them these signatures
                ' would equal the ones just written. The tableName form (i = 2) gets no such
                ' overload.
                If Table.HasForeignKey And i < 2 Then
                    Me.Response.WriteLine("		/// <summary>")
                    Me.Response.WriteLine("		/// Configures the SqlDataAdapter and populates the supplied DataSet object with the records of the foreign key values given to the constructor.")
                    Me.Response.WriteLine("		/// </summary>")
                    Me.Response.WriteLine("		public void FillDataSet(ref System.Data.DataSet dataSet" & Signatures(i) & ") {")
                    Me.Response.WriteLine("")
                    ' Uses the foreign key values stored by a constructor. They stay Null when the
                    ' plain constructor was used.
                    Me.Response.WriteLine("			this.FillDataSet(" & ForeignKeyFields & "ref dataSet, " & Arguments(i) & ");")
                    Me.Response.WriteLine("		}")
                    Me.Response.WriteLine("")
                End If
            Next

            Me.Response.WriteLine("		/// <summary>")
            Me.Response.WriteLine("		/// Configures the SqlDataAdapter and populates the supplied DataSet object. A null DataSet is created.")
            Me.Response.WriteLine("		/// </summary>")
            ' Every other FillDataSet overload ends here; this one builds the adapter and fills
            ' the DataSet.
            Me.Response.WriteLine("		public void FillDataSet(" & ForeignKeyParameters & "ref System.Data.DataSet dataSet, string tableName, int startRecord, int maxRecords) {")
            Me.Response.WriteLine("")
            ' This default serves the SqlConnection kind; the two branches below replace it for
            ' the other kinds.
            Me.Response.WriteLine("			System.Data.SqlClient.SqlConnection connection = this.sqlConnection;")
            Me.Response.WriteLine("			if (this.LastKnownConnectionType == " & DataClassesNamespace & ".ConnectionType.ConnectionString) {")
            Me.Response.WriteLine("")
            ' Creates a new connection from the string on each call. SqlDataAdapter.Fill opens a
            ' closed connection itself and closes it again afterwards.
            Me.Response.WriteLine("				connection = new System.Data.SqlClient.SqlConnection(this.connectionString);")
            Me.Response.WriteLine("			}")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("			else if (this.LastKnownConnectionType == " & DataClassesNamespace & ".ConnectionType.SqlTransaction) {")
            Me.Response.WriteLine("")
            ' The commands must run on the transaction's own connection.
            Me.Response.WriteLine("				connection = this.sqlTransaction.Connection;")
            Me.Response.WriteLine("			}")
            Me.Response.WriteLine("")
            ' Declared once here, because the lines written by BuildParameter and
            ' BuildConsiderNullParameter reassign it without declaring it.
            Me.Response.WriteLine("			System.Data.SqlClient.SqlParameter sqlParameter;")
            ' Each call replaces the previous adapter, so the SqlDataAdapter property returns the
            ' one from the latest call.
            Me.Response.WriteLine("			this.sqlDataAdapter = new System.Data.SqlClient.SqlDataAdapter();")
            ' Walks Commands and Procedures together by index. It skips the update command for
            ' key-only tables, matching the existence check above.
            For i As Integer = 0 To 3
                If KeysOnly And Procedures(i) = CommonClass.SqlObjectType.SpUpdate Then Continue For
                Me.Response.WriteLine("")
                Me.Response.WriteLine("			this.sqlDataAdapter." & Commands(i) & " = new System.Data.SqlClient.SqlCommand(""" & CommonClass.GetSqlObjectName(Table, Procedures(i), False) & """, connection);")
                Me.Response.WriteLine("			this.sqlDataAdapter." & Commands(i) & ".CommandType = System.Data.CommandType.StoredProcedure;")
                Me.Response.WriteLine("			this.sqlDataAdapter." & Commands(i) & ".CommandTimeout = this.commandTimeOut;")
                ' Stays null unless the instance was built from a transaction. SqlClient requires
                ' a command run on a connection with a pending transaction to carry that
                ' transaction.
                Me.Response.WriteLine("			this.sqlDataAdapter." & Commands(i) & ".Transaction = this.sqlTransaction;")
                ' Walks every column for each command and decides which ones become parameters.
                For Each Column As aspNetSqlDbScan.Column In Table.Columns
                    ' The parameters the stored procedure takes: keys and foreign keys to select,
                    ' keys to delete, every column but computed and timestamp ones to insert and
                    ' update.
                    Dim Sent As Boolean = Not Column.IsComputed And Not Column.IsTimeStamp
                    ' For example, take a table with key OrderID, foreign key CustomerID and a
                    ' computed Total. Select sends OrderID and CustomerID, and delete sends
                    ' OrderID. Insert and update send every column but Total.
                    If Procedures(i) = CommonClass.SqlObjectType.SpSelect Then Sent = Column.IsPrimaryKey Or Column.IsForeignKey
                    If Procedures(i) = CommonClass.SqlObjectType.SpDelete Then Sent = Column.IsPrimaryKey
                    If Sent Then
                        ' Only the select command takes values of its own, the foreign keys to
                        ' filter on; the others take theirs from the DataSet row.
                        BuildParameter(Column, Procedures(i) = CommonClass.SqlObjectType.SpSelect And Column.IsForeignKey)
                        ' The key the insert procedure computes comes back into the row.
                        If Procedures(i) = CommonClass.SqlObjectType.SpInsert And Column.IsPrimaryKey And (Column.IsIdentity Or CommonClass.GetFullBaseType(Column) = "[uniqueidentifier]") Then
                            ' This must follow the BuildParameter call, which has just set
                            ' Direction to Input.
                            Me.Response.WriteLine("			sqlParameter.Direction = System.Data.ParameterDirection.InputOutput;")
                        End If
                        ' Added only once its Direction is final.
                        Me.Response.WriteLine("			this.sqlDataAdapter." & Commands(i) & ".Parameters.Add(sqlParameter);")
                        ' A Null in the row is written to the column rather than keeping its value.
                        If Procedures(i) = CommonClass.SqlObjectType.SpUpdate And Not Column.IsPrimaryKey Then
                            ' The flag is true for every non-key update column, and its parameter
                            ' follows its column's own parameter.
                            BuildConsiderNullParameter(Column, True)
                            Me.Response.WriteLine("			this.sqlDataAdapter." & Commands(i) & ".Parameters.Add(sqlParameter);")
                        End If
                    End If
                Next
            Next
            Me.Response.WriteLine("")
            ' Because dataSet is passed by ref, the caller receives the DataSet created here.
            Me.Response.WriteLine("			if (dataSet == null) {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("				dataSet = new System.Data.DataSet();")
            Me.Response.WriteLine("			}")
            Me.Response.WriteLine("")
            ' -1 for both means all records, as the shorter overloads pass. Any other pair goes to
            ' the paging Fill; for example, (10, 20) skips ten rows and returns at most twenty.
            Me.Response.WriteLine("			if (startRecord == -1 && maxRecords == -1) {")
            Me.Response.WriteLine("")
            ' tableName names the DataTable that is filled or created in the DataSet.
            Me.Response.WriteLine("				this.sqlDataAdapter.Fill(dataSet, tableName);")
            Me.Response.WriteLine("			}")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("			else {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("				this.sqlDataAdapter.Fill(dataSet, startRecord, maxRecords, tableName);")
            Me.Response.WriteLine("			}")
            Me.Response.WriteLine("		}")
            Me.Response.WriteLine("	}")
            Me.Response.WriteLine("}")

        Catch e As System.Exception

            ' The exception's message replaces the success text set at the start.
            Me.Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Error
            Me.Source.CurrentTemplate.ExecutionStatusMessage = e.Message

            ' The exception details are appended after whatever part of the class was already
            ' written.
            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(e.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(e.ToString())

            ' In design mode the error is shown in a dialog and not passed on. Otherwise Throw
            ' rethrows it to the caller with its stack trace.
            If Me.Source.DesignMode Then
                MessageBox.Show(e.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw
            End If

        End Try

    End Sub
#End Region

End Class
