' Generates the C# source of the Execute overloads for one stored procedure's data class, writing
' it line by line to Response. FindRelatedTable supplies a related table and a SqlObjectType, and
' together they decide whether Param_ReturnXML is set and which DataColumn captions the DataSet
' overload assigns. Each emitted full body follows the same sequence: reset the parameters object,
' initialize the connection, declare the parameters and execute, with the buffered variants then
' retrieving output parameters. Each stage is marked with internal_SetErrorSource so a failure can
' be attributed to it. Short overloads forward to fuller ones with default arguments, and the two
' XML overloads are written only when StoredProcedureReturnsXML is true.
Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports Olymars.SqlDbScan
Imports Olymars.Executor

Imports BuiltInGroupsExtension

Partial Public Class Group2


    ''' <summary>
    ''' Emits, in order, two SqlDataReader overloads, four DataSet overloads and, when the procedure
    ''' returns XML, a string overload and an XmlReader overload. Each emitted line carries its own
    ''' leading tabs so the output lands at class-member indentation. Nothing is returned; the
    ''' output exists only as text written to Response, so this method's effect depends on the order
    ''' in which it is called relative to the other writers of the same class.
    ''' </summary>
    Private Sub CSExecuteWithReturns(ByVal StoredProcedure As StoredProcedure)

        ' Table comes from FindRelatedTable. The caption cases below read Table.Columns, so it
        ' must not be Nothing when SqlObjectType is SpSelect, SpFull or SpSelectDisplay.
        Dim Table As Table
        ' Loop variable reused by all three caption cases below, for the columns of Table.
        Dim Column As Column
        ' Iterates the columns of a foreign table, used only in the SpFull case to caption the
        ' flattened lookup columns.
        Dim ForeignColumn As Column
        ' Passed to FindRelatedTable and read afterwards; SpNone suppresses the Param_ReturnXML
        ' assignments, and SpSelect, SpFull and SpSelectDisplay each select a different caption
        ' block in the DataSet overload.
        Dim SqlObjectType As CommonClass.SqlObjectType

        ' *************************************
        ' Find a related table or view in order
        ' to provide the accurate JOINs with lookup
        ' tables and more.
        ' *************************************

        Table = CommonClass.FindRelatedTable(Me.Application, StoredProcedure, SqlObjectType)

        ' Overload 1: a reader overload with no CommandBehavior argument, documented for the
        ' caller through the emitted XML doc comment.
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// This method allows you to execute the [" & StoredProcedure.Name & "] stored procedure and retrieve back the data")
        Response.WriteLine("		/// accessible via a SqlDataReader (System.Data.SqlClient.SqlDataReader).")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""parameters"">")
        Response.WriteLine("		/// Contains all the necessary information to execute correctly the stored procedure, i.e. ")
        Response.WriteLine("		/// the database connection to use and all the necessary input parameters to be supplied")
        Response.WriteLine("		/// for this stored procedure execution. After the execution, this object will allow you")
        Response.WriteLine("		/// to retrieve back the stored procedure return value and all the output parameters.")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <param name=""sqlDataReader"">")
        Response.WriteLine("		/// Will be created after execution. Don't forget to close it after usage.")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <returns>True if the call was successful. Otherwise, it returns False.</returns>")
        ' The parameter type name comes from GetDataClassParameterName with True as its last
        ' argument; every overload below uses the same call, so all of them share one parameters
        ' type.
        Response.WriteLine("		public bool Execute(ref " & CommonClass.GetDataClassParameterName(Me.Application, Me.Source, StoredProcedure, True) & " parameters, out System.Data.SqlClient.SqlDataReader sqlDataReader) {")
        Response.WriteLine("")
        ' Forwards to the next overload with CommandBehavior.Default, so the two reader overloads
        ' share a single implementation.
        Response.WriteLine("			return(Execute(ref parameters, out sqlDataReader, System.Data.CommandBehavior.Default));")
        Response.WriteLine("		}")
        Response.WriteLine("")

        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// This method allows you to execute the [" & StoredProcedure.Name & "] stored procedure and retrieve back the data")
        Response.WriteLine("		/// accessible via a SqlDataReader (System.Data.SqlClient.SqlDataReader).")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""parameters"">")
        Response.WriteLine("		/// Contains all the necessary information to execute correctly the stored procedure, i.e. ")
        Response.WriteLine("		/// the database connection to use and all the necessary input parameters to be supplied")
        Response.WriteLine("		/// for this stored procedure execution. After the execution, this object will allow you")
        Response.WriteLine("		/// to retrieve back the stored procedure return value and all the output parameters.")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <param name=""sqlDataReader"">")
        Response.WriteLine("		/// Will be created after execution. Don't forget to close it after usage.")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <param name=""commandBehavior"">")
        Response.WriteLine("		/// One of the CommandBehavior values. ")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <returns>True if the call was successful. Otherwise, it returns False.</returns>")
        ' Overload 2, the real reader implementation. Its success path leaves the connection open
        ' for the returned reader, unlike the DataSet and string overloads.
        Response.WriteLine("		public bool Execute(ref " & CommonClass.GetDataClassParameterName(Me.Application, Me.Source, StoredProcedure, True) & " parameters, out System.Data.SqlClient.SqlDataReader sqlDataReader, System.Data.CommandBehavior commandBehavior) {")
        Response.WriteLine("")
        ' sqlCommand starts as null so the finally block can tell whether InitializeConnection
        ' ever produced a command before disposing it.
        Response.WriteLine("			System.Data.SqlClient.SqlCommand sqlCommand = null;")
        Response.WriteLine("			System.Boolean returnStatus = false;")
        ' Starts true and is passed by ref to InitializeConnection, which may change it. This
        ' overload never reads it afterwards because it does not close the connection.
        Response.WriteLine("			System.Boolean connectionMustBeClosed = true;")
        Response.WriteLine("")
        Response.WriteLine("			try {")
        Response.WriteLine("")
        ' Assigned first inside try and again in each catch, so the out parameter holds null on
        ' every failure path, as C# requires before the method returns.
        Response.WriteLine("				sqlDataReader = null;")
        ' Clears the state of any earlier execution from the parameters object before the new run
        ' sets anything on it.
        Response.WriteLine("				ResetParameter(ref parameters);")
        Response.WriteLine("")
        ' Written only when a related object type was found and the procedure declares @ReturnXML.
        ' VB And evaluates both operands, so the Parameters lookup runs even when the type is
        ' SpNone. Reader and DataSet overloads force false so the procedure returns rows, not XML.
        If SqlObjectType <> CommonClass.SqlObjectType.SpNone And Not StoredProcedure.Parameters("@ReturnXML") Is Nothing Then
            Response.WriteLine("				parameters.Param_ReturnXML = new System.Data.SqlTypes.SqlBoolean(false);")
            Response.WriteLine("")
        End If
        ' The stage marker is set before each step, so if a step throws a SqlException the
        ' parameters object still records which step failed.
        Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.ConnectionInitialization);")
        ' A false result returns at once, but the C# finally block still runs, so with
        ' throwExceptionOnExecute set the stored exception is thrown instead of false being
        ' returned.
        Response.WriteLine("				returnStatus = InitializeConnection(ref parameters, out sqlCommand, ref connectionMustBeClosed);")
        Response.WriteLine("				if (!returnStatus) {")
        Response.WriteLine("")
        Response.WriteLine("					return(false);")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.ParametersSetting);")
        Response.WriteLine("				returnStatus = DeclareParameters(ref parameters, ref sqlCommand);")
        Response.WriteLine("				if (!returnStatus) {")
        Response.WriteLine("")
        Response.WriteLine("					return(false);")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.QueryExecution);")
        ' The command is executed only after both setup steps succeed, and the result stays as an
        ' open reader on the live connection.
        Response.WriteLine("				sqlDataReader = sqlCommand.ExecuteReader(commandBehavior);")
        Response.WriteLine("                ")
        ' RetrieveParameters is not called here, because ADO.NET fills output parameters and the
        ' return value only after the reader is closed; the flag tells the parameters object those
        ' values are not yet readable.
        Response.WriteLine("				parameters.internal_Set_ReturnValue_Available(false);")
        Response.WriteLine("")
        ' The reader and command are handed to the parameters object, so that object can reach
        ' them after this method has returned.
        Response.WriteLine("				parameters.internal_Set_SqlDataReader(ref sqlDataReader);")
        Response.WriteLine("				parameters.internal_Set_SqlCommand(ref sqlCommand);")
        Response.WriteLine("			}")
        Response.WriteLine("")
        ' A SqlException does not overwrite the error source, so it keeps the stage that was
        ' active when the exception was thrown, for example QueryExecution.
        Response.WriteLine("			catch (System.Data.SqlClient.SqlException sqlException) {")
        Response.WriteLine("")
        Response.WriteLine("				sqlDataReader = null;")
        Response.WriteLine("				parameters.internal_UpdateExceptionInformation(sqlException);")
        Response.WriteLine("				returnStatus = false;")
        Response.WriteLine("")
        Response.WriteLine("				if (this.throwExceptionOnExecute) {")
        Response.WriteLine("")
        Response.WriteLine("					throw sqlException;")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("")
        ' Any other exception is recorded and the error source is replaced with Other, losing the
        ' stage marker; the rethrow happens only when throwExceptionOnExecute is set.
        Response.WriteLine("			catch (System.Exception exception) {")
        Response.WriteLine("")
        Response.WriteLine("				sqlDataReader = null;")
        Response.WriteLine("				parameters.internal_UpdateExceptionInformation(exception);")
        Response.WriteLine("				returnStatus = false;")
        Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.Other);")
        Response.WriteLine("")
        Response.WriteLine("				if (this.throwExceptionOnExecute) {")
        Response.WriteLine("")
        Response.WriteLine("					throw exception;")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("")
        ' Disposes the command on every path. The connection is deliberately left open here, as
        ' the emitted comment explains.
        Response.WriteLine("			finally {")
        Response.WriteLine("")
        Response.WriteLine("				if (sqlCommand != null) {")
        Response.WriteLine("")
        Response.WriteLine("					sqlCommand.Dispose();")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				// We do not close the SqlConnection because the SqlReader object needs it.")
        Response.WriteLine("				// It is the responsability of the caller to close it by calling: SqlDataReader.Close();")
        Response.WriteLine("")
        ' On success the marker becomes NoError. On failure, including the early return(false)
        ' paths that never reached a catch, the stored SqlException, or failing that
        ' OtherException, is thrown when throwExceptionOnExecute is set.
        Response.WriteLine("				if (returnStatus) {")
        Response.WriteLine("")
        Response.WriteLine("					parameters.internal_SetErrorSource(ErrorSource.NoError);")
        Response.WriteLine("				}")
        Response.WriteLine("				else {")
        Response.WriteLine("")
        Response.WriteLine("					if (this.throwExceptionOnExecute) {")
        Response.WriteLine("")
        Response.WriteLine("						if (parameters.SqlException != null) {")
        Response.WriteLine("")
        Response.WriteLine("							throw parameters.SqlException;")
        Response.WriteLine("						}")
        Response.WriteLine("						else {")
        Response.WriteLine("")
        Response.WriteLine("							throw parameters.OtherException;")
        Response.WriteLine("						}")
        Response.WriteLine("					}")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("			return(returnStatus);        ")
        Response.WriteLine("		}")
        Response.WriteLine("")

        ' Overload 3, the simplest DataSet form. It fills using a default table name and no
        ' paging.
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// This method allows you to execute the [" & StoredProcedure.Name & "] stored procedure and retrieve back the data")
        Response.WriteLine("		/// populated in a DataSet (System.Data.DataSet).")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""parameters"">")
        Response.WriteLine("		/// Contains all the necessary information to execute correctly the stored procedure, i.e. ")
        Response.WriteLine("		/// the database connection to use and all the necessary input parameters to be supplied")
        Response.WriteLine("		/// for this stored procedure execution. After the execution, this object will allow you")
        Response.WriteLine("		/// to retrieve back the stored procedure return value and all the output parameters.")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <param name=""dataset"">")
        ' The same default name is printed in the doc comment and used as the literal in the
        ' forwarding call, so the documentation and the behaviour match.
        Response.WriteLine("		/// Will be populated with the data after execution. The table based name used will be: '" & CommonClass.GetDataClassStoredProcedureName(Me.Application, Me.Source, StoredProcedure, False) & "'.")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <returns>True if the call was successful. Otherwise, it returns False.</returns>")
        Response.WriteLine("		public bool Execute(ref " & CommonClass.GetDataClassParameterName(Me.Application, Me.Source, StoredProcedure, True) & " parameters, ref System.Data.DataSet dataset) {")
        Response.WriteLine("")
        ' The name is embedded inside a C# string literal without escaping. The -1, -1 pair is the
        ' sentinel that overload 6 reads as "fill every row".
        Response.WriteLine("			return(Execute(ref parameters, ref dataset, """ & CommonClass.GetDataClassStoredProcedureName(Me.Application, Me.Source, StoredProcedure, False) & """, -1, -1));")
        Response.WriteLine("		}")
        Response.WriteLine("")

        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// This method allows you to execute the [" & StoredProcedure.Name & "] stored procedure and retrieve back the data")
        Response.WriteLine("		/// populated in a DataSet (System.Data.DataSet).")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""parameters"">")
        Response.WriteLine("		/// Contains all the necessary information to execute correctly the stored procedure, i.e. ")
        Response.WriteLine("		/// the database connection to use and all the necessary input parameters to be supplied")
        Response.WriteLine("		/// for this stored procedure execution. After the execution, this object will allow you")
        Response.WriteLine("		/// to retrieve back the stored procedure return value and all the output parameters.")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <param name=""dataset"">")
        Response.WriteLine("		/// Will be populated with the data after execution. The table based name used will be: '" & CommonClass.GetDataClassStoredProcedureName(Me.Application, Me.Source, StoredProcedure, False) & "'.")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <param name=""startRecord"">The zero-based record number to start with.</param>")
        Response.WriteLine("		/// <param name=""maxRecords"">The maximum number of records to retrieve.</param>")
        Response.WriteLine("		/// <returns>True if the call was successful. Otherwise, it returns False.</returns>")
        Response.WriteLine("		public bool Execute(ref " & CommonClass.GetDataClassParameterName(Me.Application, Me.Source, StoredProcedure, True) & " parameters, ref System.Data.DataSet dataset, int startRecord, int maxRecords) {")
        Response.WriteLine("")
        ' Overload 4 keeps the default table name but passes the caller's paging window through
        ' unchanged.
        Response.WriteLine("			return(Execute(ref parameters, ref dataset, """ & CommonClass.GetDataClassStoredProcedureName(Me.Application, Me.Source, StoredProcedure, False) & """, startRecord, maxRecords));")
        Response.WriteLine("		}")
        Response.WriteLine("")

        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// This method allows you to execute the [" & StoredProcedure.Name & "] stored procedure and retrieve back the data")
        Response.WriteLine("		/// populated in a DataSet (System.Data.DataSet).")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""parameters"">")
        Response.WriteLine("		/// Contains all the necessary information to execute correctly the stored procedure, i.e. ")
        Response.WriteLine("		/// the database connection to use and all the necessary input parameters to be supplied")
        Response.WriteLine("		/// for this stored procedure execution. After the execution, this object will allow you")
        Response.WriteLine("		/// to retrieve back the stored procedure return value and all the output parameters.")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <param name=""dataset"">")
        Response.WriteLine("		/// Will be populated with the data after execution.")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <param name=""tableName"">")
        Response.WriteLine("		/// Will be the based name of the table in the database.")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <returns>True if the call was successful. Otherwise, it returns False.</returns>")
        Response.WriteLine("		public bool Execute(ref " & CommonClass.GetDataClassParameterName(Me.Application, Me.Source, StoredProcedure, True) & " parameters, ref System.Data.DataSet dataset, string tableName) {")
        Response.WriteLine("")
        ' Overload 5 takes the caller's table name and disables paging with the -1 sentinel.
        Response.WriteLine("			return(Execute(ref parameters, ref dataset, tableName, -1, -1));")
        Response.WriteLine("		}")
        Response.WriteLine("")

        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// This method allows you to execute the [" & StoredProcedure.Name & "] stored procedure and retrieve back the data")
        Response.WriteLine("		/// populated in a DataSet (System.Data.DataSet).")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""parameters"">")
        Response.WriteLine("		/// Contains all the necessary information to execute correctly the stored procedure, i.e. ")
        Response.WriteLine("		/// the database connection to use and all the necessary input parameters to be supplied")
        Response.WriteLine("		/// for this stored procedure execution. After the execution, this object will allow you")
        Response.WriteLine("		/// to retrieve back the stored procedure return value and all the output parameters.")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <param name=""dataset"">")
        Response.WriteLine("		/// Will be populated with the data after execution.")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <param name=""tableName"">")
        Response.WriteLine("		/// Will be the based name of the table in the database.")
        Response.WriteLine("		/// </param>")
        Response.WriteLine("		/// <param name=""startRecord"">The zero-based record number to start with.</param>")
        Response.WriteLine("		/// <param name=""maxRecords"">The maximum number of records to retrieve.</param>")
        Response.WriteLine("		/// <returns>True if the call was successful. Otherwise, it returns False.</returns>")
        ' Overload 6, the single DataSet implementation; overloads 3 to 5 all end up here.
        Response.WriteLine("		public bool Execute(ref " & CommonClass.GetDataClassParameterName(Me.Application, Me.Source, StoredProcedure, True) & " parameters, ref System.Data.DataSet dataset, string tableName, int startRecord, int maxRecords) {")
        Response.WriteLine("")
        Response.WriteLine("			System.Data.SqlClient.SqlCommand sqlCommand = null;")
        Response.WriteLine("			System.Data.SqlClient.SqlDataAdapter sqlDataAdapter = null;")
        Response.WriteLine("			System.Boolean returnStatus = false;")
        Response.WriteLine("			System.Boolean connectionMustBeClosed = true;")
        Response.WriteLine("")
        Response.WriteLine("			try {")
        Response.WriteLine("")
        ' A null dataset is replaced by a new one, which the caller receives through the ref
        ' parameter, so passing null is allowed.
        Response.WriteLine("				if (dataset == null) {")
        Response.WriteLine("")
        Response.WriteLine("					dataset = new System.Data.DataSet();")
        Response.WriteLine("				}")
        Response.WriteLine("				ResetParameter(ref parameters);")
        Response.WriteLine("")
        ' Forces Param_ReturnXML to false under the same condition as in the reader overload, so
        ' the adapter receives tabular rows.
        If SqlObjectType <> CommonClass.SqlObjectType.SpNone And Not StoredProcedure.Parameters("@ReturnXML") Is Nothing Then
            Response.WriteLine("				parameters.Param_ReturnXML = new System.Data.SqlTypes.SqlBoolean(false);")
            Response.WriteLine("")
        End If
        Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.ConnectionInitialization);")
        Response.WriteLine("				returnStatus = InitializeConnection(ref parameters, out sqlCommand, ref connectionMustBeClosed);")
        Response.WriteLine("				if (!returnStatus) {")
        Response.WriteLine("")
        Response.WriteLine("					return(false);")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.ParametersSetting);")
        Response.WriteLine("				returnStatus = DeclareParameters(ref parameters, ref sqlCommand);")
        Response.WriteLine("				if (!returnStatus) {")
        Response.WriteLine("")
        Response.WriteLine("					return(false);")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.QueryExecution);")
        ' The adapter reuses the already prepared command, so parameters declared by
        ' DeclareParameters are the ones the fill executes with.
        Response.WriteLine("				sqlDataAdapter = new System.Data.SqlClient.SqlDataAdapter();")
        Response.WriteLine("				sqlDataAdapter.SelectCommand = sqlCommand;")
        Response.WriteLine("")
        ' startRecord -1 selects a plain fill and maxRecords is ignored. Otherwise the paged Fill
        ' skips rows before startRecord; for example, startRecord 20 with maxRecords 10 keeps
        ' result rows 20 to 29.
        Response.WriteLine("				if (startRecord == -1) {")
        Response.WriteLine("")
        Response.WriteLine("					sqlDataAdapter.Fill(dataset, tableName);")
        Response.WriteLine("				}")
        Response.WriteLine("				else {")
        Response.WriteLine("")
        Response.WriteLine("					sqlDataAdapter.Fill(dataset, startRecord, maxRecords, tableName);")
        Response.WriteLine("				}")
        ' The adapter is disposed before the captions are written; that is harmless, because the
        ' filled DataSet no longer depends on it.
        Response.WriteLine("				sqlDataAdapter.Dispose();")
        Response.WriteLine("")
        ' Captions are assigned from the related table's metadata. A column named here must exist
        ' in the filled table: the string indexer returns null for an absent name, the assignment
        ' then throws, and the general catch handles it.
        Select Case SqlObjectType
            Case CommonClass.SqlObjectType.SpSelect

                For Each Column In Table.Columns
                    ' Each caption is the column's label extended property, with double quotes
                    ' escaped so it stays a valid C# literal. For example, a label of Unit "net"
                    ' is written as "Unit \"net\"".
                    Response.WriteLine("				dataset.Tables[tableName].Columns[""" & Column.Name & """].Caption = """ & CommonClass.GetExtendedProperty(Column, CommonClass.ExtendedPropertyEnum.Olymars_ColumnLabel).Replace("""", "\""") & """;")
                Next
                Response.WriteLine("")

            ' SpFull captions every column of the table and then the lookup columns that the full
            ' select joins in for each foreign key.
            Case CommonClass.SqlObjectType.SpFull

                For Each Column In Table.Columns
                    Response.WriteLine("				dataset.Tables[tableName].Columns[""" & Column.Name & """].Caption = """ & CommonClass.GetExtendedProperty(Column, CommonClass.ExtendedPropertyEnum.Olymars_ColumnLabel).Replace("""", "\""") & """;")
                Next

                For Each Column In Table.Columns
                    ' Primary-key columns are skipped even when they are also foreign keys, so
                    ' only the plain foreign keys get lookup captions.
                    If Column.IsForeignKey And Not Column.IsPrimaryKey Then

                        ' *************************************
                        ' Code spécifique
                        For Each ForeignColumn In Column.ForeignTable.Columns
                            ' Lookup columns are expected under the name of the foreign key
                            ' column, an underscore and the foreign column name. For example,
                            ' CountryID joined to a table with a Name column gives CountryID_Name,
                            ' captioned with that foreign column's label.
                            Response.WriteLine("				dataset.Tables[tableName].Columns[""" & Column.Name & "_" & ForeignColumn.Name & """].Caption = """ & CommonClass.GetExtendedProperty(ForeignColumn, CommonClass.ExtendedPropertyEnum.Olymars_ColumnLabel).Replace("""", "\""") & """;")
                        Next
                        ' *************************************

                    End If
                Next
                Response.WriteLine("")

            ' SpSelectDisplay captions each column and, for foreign keys, one companion display
            ' column per key.
            Case CommonClass.SqlObjectType.SpSelectDisplay
                For Each Column In Table.Columns
                    Response.WriteLine("				dataset.Tables[tableName].Columns[""" & Column.Name & """].Caption = """ & CommonClass.GetExtendedProperty(Column, CommonClass.ExtendedPropertyEnum.Olymars_ColumnLabel).Replace("""", "\""") & """;")
                    If Column.IsForeignKey Then
                        ' Unlike the SpFull case, this includes foreign keys that are also primary
                        ' keys. The caption comes from the foreign table's description property
                        ' rather than from a column label; for example, CountryID gets
                        ' CountryID_Display.
                        Response.WriteLine("				dataset.Tables[tableName].Columns[""" & Column.Name & "_Display""].Caption = """ & CommonClass.GetExtendedProperty(Column.ForeignTable, CommonClass.ExtendedPropertyEnum.Olymars_Description).Replace("""", "\""") & """;")
                    End If
                Next
                Response.WriteLine("")
        End Select

        ' Runs after Fill has consumed the whole result, so output parameters and the return value
        ' are available at this point.
        Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.ParametersRetrieval);")
        Response.WriteLine("				returnStatus = RetrieveParameters(ref parameters, ref sqlCommand);")
        Response.WriteLine("			}")
        Response.WriteLine("")
        Response.WriteLine("			catch (System.Data.SqlClient.SqlException sqlException) {")
        Response.WriteLine("")
        ' On any exception the caller's DataSet reference is set to null, including one the caller
        ' passed in, so callers must not rely on keeping their original object.
        Response.WriteLine("				dataset = null;")
        Response.WriteLine("				parameters.internal_UpdateExceptionInformation(sqlException);")
        Response.WriteLine("				returnStatus = false;")
        Response.WriteLine("")
        Response.WriteLine("				if (this.throwExceptionOnExecute) {")
        Response.WriteLine("")
        Response.WriteLine("					throw sqlException;")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("")
        Response.WriteLine("			catch (System.Exception exception) {")
        Response.WriteLine("")
        Response.WriteLine("				dataset = null;")
        Response.WriteLine("				parameters.internal_UpdateExceptionInformation(exception);")
        Response.WriteLine("				returnStatus = false;")
        Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.Other);")
        Response.WriteLine("")
        Response.WriteLine("				if (this.throwExceptionOnExecute) {")
        Response.WriteLine("")
        Response.WriteLine("					throw exception;")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("")
        Response.WriteLine("			finally {")
        Response.WriteLine("")
        Response.WriteLine("				if (sqlCommand != null) {")
        Response.WriteLine("")
        Response.WriteLine("					sqlCommand.Dispose();")
        Response.WriteLine("				}")
        Response.WriteLine("")
        ' The connection is closed and disposed only when no transaction is attached,
        ' InitializeConnection left connectionMustBeClosed true, and the connection is still open.
        ' An open transaction therefore keeps its connection alive.
        Response.WriteLine("				if (parameters.SqlTransaction == null) {")
        Response.WriteLine("")
        Response.WriteLine("					if (this.sqlConnection != null && connectionMustBeClosed && this.sqlConnection.State == System.Data.ConnectionState.Open) {")
        Response.WriteLine("")
        Response.WriteLine("						this.sqlConnection.Close();")
        Response.WriteLine("						this.sqlConnection.Dispose();")
        Response.WriteLine("					}")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				if (returnStatus) {")
        Response.WriteLine("")
        Response.WriteLine("					parameters.internal_SetErrorSource(ErrorSource.NoError);")
        Response.WriteLine("				}")
        Response.WriteLine("				else {")
        Response.WriteLine("")
        Response.WriteLine("					if (this.throwExceptionOnExecute) {")
        Response.WriteLine("")
        Response.WriteLine("						if (parameters.SqlException != null) {")
        Response.WriteLine("")
        Response.WriteLine("							throw parameters.SqlException;")
        Response.WriteLine("						}")
        Response.WriteLine("						else {")
        Response.WriteLine("")
        Response.WriteLine("							throw parameters.OtherException;")
        Response.WriteLine("						}")
        Response.WriteLine("					}")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("			return(returnStatus);")
        Response.WriteLine("		}")
        Response.WriteLine("")

        ' The two XML overloads are written only for procedures that StoredProcedureReturnsXML
        ' accepts, so the generated class otherwise exposes reader and DataSet forms only.
        If CommonClass.StoredProcedureReturnsXML(StoredProcedure) Then

            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// This method allows you to execute the [" & StoredProcedure.Name & "] stored procedure and retrieve back the data")
            Response.WriteLine("		/// accessible via a string XML content.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""parameters"">")
            Response.WriteLine("		/// Contains all the necessary information to execute correctly the stored procedure, i.e. ")
            Response.WriteLine("		/// the database connection to use and all the necessary input parameters to be supplied")
            Response.WriteLine("		/// for this stored procedure execution. After the execution, this object will allow you")
            Response.WriteLine("		/// to retrieve back the stored procedure return value and all the output parameters.")
            Response.WriteLine("		/// </param>")
            Response.WriteLine("		/// <param name=""xml"">")
            Response.WriteLine("		/// Will contains XML content provided by SQL Server.")
            Response.WriteLine("		/// </param>")
            Response.WriteLine("		/// <returns>True if the call was successful. Otherwise, it returns False.</returns>")
            ' Overload 7 buffers the whole XML result into a string, which lets it close the
            ' reader and retrieve output parameters itself.
            Response.WriteLine("		public bool Execute(ref " & CommonClass.GetDataClassParameterName(Me.Application, Me.Source, StoredProcedure, True) & " parameters, ref string xml) {")
            Response.WriteLine("")
            Response.WriteLine("			System.Data.SqlClient.SqlCommand sqlCommand = null;")
            Response.WriteLine("			System.Boolean returnStatus = false;")
            Response.WriteLine("			System.Xml.XmlTextReader xmlTextReader = null;")
            Response.WriteLine("			System.Boolean connectionMustBeClosed = true;")
            Response.WriteLine("")
            Response.WriteLine("			try {")
            Response.WriteLine("")
            ' xml starts empty and is reset to empty in both catches, so a failure never leaves a
            ' partially built string behind.
            Response.WriteLine("				xml = String.Empty;")
            Response.WriteLine("				ResetParameter(ref parameters);")
            Response.WriteLine("")
            ' Here Param_ReturnXML is forced to true, the reverse of the reader and DataSet
            ' overloads, under the same SpNone and @ReturnXML condition.
            If SqlObjectType <> CommonClass.SqlObjectType.SpNone And Not StoredProcedure.Parameters("@ReturnXML") Is Nothing Then
                Response.WriteLine("				parameters.Param_ReturnXML = new System.Data.SqlTypes.SqlBoolean(true);")
                Response.WriteLine("")
            End If
            Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.ConnectionInitialization);")
            Response.WriteLine("				returnStatus = InitializeConnection(ref parameters, out sqlCommand, ref connectionMustBeClosed);")
            Response.WriteLine("				if (!returnStatus) {")
            Response.WriteLine("")
            Response.WriteLine("					return(false);")
            Response.WriteLine("				}")
            Response.WriteLine("")
            Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.ParametersSetting);")
            Response.WriteLine("				returnStatus = DeclareParameters(ref parameters, ref sqlCommand);")
            Response.WriteLine("				if (!returnStatus) {")
            Response.WriteLine("")
            Response.WriteLine("					return(false);")
            Response.WriteLine("				}")
            Response.WriteLine("")
            Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.QueryExecution);")
            ' The reader returned by ExecuteXmlReader is cast to XmlTextReader. If the provider
            ' returns another type, the cast throws and the general catch records it.
            Response.WriteLine("				xmlTextReader = (System.Xml.XmlTextReader)sqlCommand.ExecuteXmlReader();")
            Response.WriteLine("")
            Response.WriteLine("				if (xmlTextReader != null) {")
            Response.WriteLine("")
            ' MoveToContent skips to the first element, and each ReadOuterXml call consumes one
            ' top-level fragment. For example, two rows come back as the concatenation of <row
            ' a="1"/> and <row a="2"/>, which need not form a single-rooted document.
            Response.WriteLine("					xmlTextReader.MoveToContent();")
            Response.WriteLine("					System.Text.StringBuilder stringBuilder = new System.Text.StringBuilder();")
            Response.WriteLine("					while (!xmlTextReader.EOF) {")
            Response.WriteLine("						stringBuilder.Append(xmlTextReader.ReadOuterXml());")
            Response.WriteLine("					}")
            Response.WriteLine("					xml = stringBuilder.ToString();")
            Response.WriteLine("					stringBuilder = null;")
            Response.WriteLine("")
            ' The reader is closed before RetrieveParameters, because output parameters become
            ' available only after the result has been fully read and closed.
            Response.WriteLine("					if (xmlTextReader.ReadState != System.Xml.ReadState.Closed) {")
            Response.WriteLine("")
            Response.WriteLine("						xmlTextReader.Close();	                ")
            Response.WriteLine("					}")
            Response.WriteLine("				}")
            Response.WriteLine("				")
            ' Setting this stage is what separates parameter-retrieval failures from query
            ' failures in the recorded error source.
            Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.ParametersRetrieval);")
            Response.WriteLine("				returnStatus = RetrieveParameters(ref parameters, ref sqlCommand);")
            Response.WriteLine("			}")
            Response.WriteLine("")
            Response.WriteLine("			catch (System.Data.SqlClient.SqlException sqlException) {")
            Response.WriteLine("")
            Response.WriteLine("				parameters.internal_UpdateExceptionInformation(sqlException);")
            Response.WriteLine("				xml = String.Empty;")
            Response.WriteLine("				returnStatus = false;")
            Response.WriteLine("")
            Response.WriteLine("				if (this.throwExceptionOnExecute) {")
            Response.WriteLine("")
            Response.WriteLine("					throw sqlException;")
            Response.WriteLine("				}")
            Response.WriteLine("			}")
            Response.WriteLine("")
            Response.WriteLine("			catch (System.Exception exception) {")
            Response.WriteLine("")
            Response.WriteLine("				parameters.internal_UpdateExceptionInformation(exception);")
            Response.WriteLine("				xml = String.Empty;")
            Response.WriteLine("				returnStatus = false;")
            Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.Other);")
            Response.WriteLine("")
            Response.WriteLine("				if (this.throwExceptionOnExecute) {")
            Response.WriteLine("")
            Response.WriteLine("					throw exception;")
            Response.WriteLine("				}")
            Response.WriteLine("			}")
            Response.WriteLine("")
            Response.WriteLine("			finally {")
            Response.WriteLine("")
            Response.WriteLine("				if (sqlCommand != null) {")
            Response.WriteLine("")
            Response.WriteLine("					sqlCommand.Dispose();")
            Response.WriteLine("				}")
            Response.WriteLine("")
            ' Same closing rule as the DataSet overload: the connection is closed only outside a
            ' transaction, when InitializeConnection allowed it and the connection is still open.
            Response.WriteLine("				if (parameters.SqlTransaction == null) {")
            Response.WriteLine("")
            Response.WriteLine("					if (this.sqlConnection != null && connectionMustBeClosed && this.sqlConnection.State == System.Data.ConnectionState.Open) {")
            Response.WriteLine("")
            Response.WriteLine("						this.sqlConnection.Close();")
            Response.WriteLine("						this.sqlConnection.Dispose();")
            Response.WriteLine("					}")
            Response.WriteLine("				}")
            Response.WriteLine("")
            Response.WriteLine("				if (returnStatus) {")
            Response.WriteLine("")
            Response.WriteLine("					parameters.internal_SetErrorSource(ErrorSource.NoError);")
            Response.WriteLine("				}")
            Response.WriteLine("				else {")
            Response.WriteLine("")
            Response.WriteLine("					if (this.throwExceptionOnExecute) {")
            Response.WriteLine("")
            Response.WriteLine("						if (parameters.SqlException != null) {")
            Response.WriteLine("")
            Response.WriteLine("							throw parameters.SqlException;")
            Response.WriteLine("						}")
            Response.WriteLine("						else {")
            Response.WriteLine("")
            Response.WriteLine("							throw parameters.OtherException;")
            Response.WriteLine("						}")
            Response.WriteLine("					}")
            Response.WriteLine("				}")
            Response.WriteLine("			}")
            Response.WriteLine("			return(returnStatus);        ")
            Response.WriteLine("		}")
            Response.WriteLine("")

            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// This method allows you to execute the [" & StoredProcedure.Name & "] stored procedure and retrieve back the data")
            Response.WriteLine("		/// accessible via an XmlReader (System.Xml.XmlReader).")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""parameters"">")
            Response.WriteLine("		/// Contains all the necessary information to execute correctly the stored procedure, i.e. ")
            Response.WriteLine("		/// the database connection to use and all the necessary input parameters to be supplied")
            Response.WriteLine("		/// for this stored procedure execution. After the execution, this object will allow you")
            Response.WriteLine("		/// to retrieve back the stored procedure return value and all the output parameters.")
            Response.WriteLine("		/// </param>")
            Response.WriteLine("		/// <param name=""xmlReader"">")
            Response.WriteLine("		/// Reader a System.Xml.XmlReader.")
            Response.WriteLine("		/// </param>")
            Response.WriteLine("		/// <returns>True if the call was successful. Otherwise, it returns False.</returns>")
            ' Overload 8 returns a live XmlReader and follows the pattern of overload 2, leaving
            ' the connection open for the caller.
            Response.WriteLine("		public bool Execute(ref " & CommonClass.GetDataClassParameterName(Me.Application, Me.Source, StoredProcedure, True) & " parameters, out System.Xml.XmlReader xmlReader) {")
            Response.WriteLine("")
            Response.WriteLine("			System.Data.SqlClient.SqlCommand sqlCommand = null;")
            Response.WriteLine("			System.Boolean returnStatus = false;")
            Response.WriteLine("			System.Boolean connectionMustBeClosed = true;")
            ' Assigned before try rather than inside it, because neither catch block assigns the
            ' out parameter; this single assignment makes it null on every failure path.
            Response.WriteLine("			xmlReader = null;")
            Response.WriteLine("")
            Response.WriteLine("			try {")
            Response.WriteLine("")
            Response.WriteLine("				ResetParameter(ref parameters);")
            Response.WriteLine("")
            If SqlObjectType <> CommonClass.SqlObjectType.SpNone And Not StoredProcedure.Parameters("@ReturnXML") Is Nothing Then
                Response.WriteLine("				parameters.Param_ReturnXML = new System.Data.SqlTypes.SqlBoolean(true);")
                Response.WriteLine("")
            End If
            Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.ConnectionInitialization);")
            Response.WriteLine("				returnStatus = InitializeConnection(ref parameters, out sqlCommand, ref connectionMustBeClosed);")
            Response.WriteLine("				if (!returnStatus) {")
            Response.WriteLine("")
            Response.WriteLine("					return(false);")
            Response.WriteLine("				}")
            Response.WriteLine("")
            Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.ParametersSetting);")
            Response.WriteLine("				returnStatus = DeclareParameters(ref parameters, ref sqlCommand);")
            Response.WriteLine("				if (!returnStatus) {")
            Response.WriteLine("")
            Response.WriteLine("					return(false);")
            Response.WriteLine("				}")
            Response.WriteLine("")
            Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.QueryExecution);")
            ' The reader comes back uncast here, so any reader type the provider returns is
            ' accepted.
            Response.WriteLine("				xmlReader = sqlCommand.ExecuteXmlReader();")
            Response.WriteLine("				")
            ' As in the SqlDataReader overload, output parameters are not read while the reader is
            ' open, so the return value is flagged as unavailable.
            Response.WriteLine("				parameters.internal_Set_ReturnValue_Available(false);")
            Response.WriteLine("")
            ' The reader and command are handed to the parameters object just as in overload 2,
            ' but through the XmlReader setter.
            Response.WriteLine("				parameters.internal_Set_XmlReader(ref xmlReader);")
            Response.WriteLine("				parameters.internal_Set_SqlCommand(ref sqlCommand);")
            Response.WriteLine("			}")
            Response.WriteLine("")
            Response.WriteLine("			catch (System.Data.SqlClient.SqlException sqlException) {")
            Response.WriteLine("")
            Response.WriteLine("				parameters.internal_UpdateExceptionInformation(sqlException);")
            Response.WriteLine("				returnStatus = false;")
            Response.WriteLine("")
            Response.WriteLine("				if (this.throwExceptionOnExecute) {")
            Response.WriteLine("")
            Response.WriteLine("					throw sqlException;")
            Response.WriteLine("				}")
            Response.WriteLine("			}")
            Response.WriteLine("")
            Response.WriteLine("			catch (System.Exception exception) {")
            Response.WriteLine("")
            Response.WriteLine("				parameters.internal_UpdateExceptionInformation(exception);")
            Response.WriteLine("				returnStatus = false;")
            Response.WriteLine("				parameters.internal_SetErrorSource(ErrorSource.Other);")
            Response.WriteLine("")
            Response.WriteLine("				if (this.throwExceptionOnExecute) {")
            Response.WriteLine("")
            Response.WriteLine("					throw exception;")
            Response.WriteLine("				}")
            Response.WriteLine("			}")
            Response.WriteLine("")
            Response.WriteLine("			finally {")
            Response.WriteLine("")
            ' Only the command is disposed here; the connection stays open on success because the
            ' returned XmlReader still reads from it.
            Response.WriteLine("				if (sqlCommand != null) {")
            Response.WriteLine("")
            Response.WriteLine("					sqlCommand.Dispose();")
            Response.WriteLine("				}")
            Response.WriteLine("")
            Response.WriteLine("				// We do not close the SqlConnection because the XmlReader object needs it.")
            Response.WriteLine("				// It is the responsability of the caller to close it by calling: xmlReader.Close();")
            Response.WriteLine("")
            Response.WriteLine("				if (returnStatus) {")
            Response.WriteLine("")
            Response.WriteLine("					parameters.internal_SetErrorSource(ErrorSource.NoError);")
            Response.WriteLine("				}")
            Response.WriteLine("				else {")
            Response.WriteLine("")
            Response.WriteLine("					if (this.throwExceptionOnExecute) {")
            Response.WriteLine("")
            Response.WriteLine("						if (parameters.SqlException != null) {")
            Response.WriteLine("")
            Response.WriteLine("							throw parameters.SqlException;")
            Response.WriteLine("						}")
            Response.WriteLine("						else {")
            Response.WriteLine("")
            Response.WriteLine("							throw parameters.OtherException;")
            Response.WriteLine("						}")
            Response.WriteLine("					}")
            Response.WriteLine("				}")
            Response.WriteLine("			}")
            Response.WriteLine("			return(returnStatus);        ")
            Response.WriteLine("		}")
            Response.WriteLine("")

        End If

    End Sub

End Class
