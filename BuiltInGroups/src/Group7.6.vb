' Writes an HTML help page that shows a developer how to call one stored procedure from Visual C#
' .NET through the generated data classes, and every line of the page goes out through
' Response.WriteLine. StoredProcedureCS first skips ignored procedures and rejects procedures in
' an error state. It then builds the page in a fixed order: header, an introduction with using
' directives, a step that creates and fills the parameter object, and a last step whose samples
' depend on whether the procedure returns rows and XML. Helpers on Group7 (HTMLHeader,
' StoredProcedureCodeIntroduction, GetParamConnectionStringCode, CSErrorHandling, HTMLFooter)
' write fragments into the same Response stream in the order they are called. Any exception is
' written into the output, then shown in a dialog in design mode or rethrown otherwise.
Imports BuiltInGroupsExtension
Imports Olymars.SqlDbScan

Partial Public Class Group7

#Region " StoredProcedureCS "

    ''' <summary>
    ''' The StoredProcedure argument supplies the name, parameters, result sets and flags that drive
    ''' every conditional block below. Application and Source come from the enclosing class and
    ''' supply the database name, namespace settings and design-mode flag. Nothing is returned: the
    ''' whole result is text appended to Response, so a failure partway through leaves a partial
    ''' page followed by the exception report from the Catch block.
    ''' </summary>
    Public Sub StoredProcedureCS(ByVal StoredProcedure As StoredProcedure)

        Try

            ' An ignored procedure produces no output at all, not even the HTML header or footer,
            ' because Exit Sub is reached before HTMLHeader is called.
            If StoredProcedure.MustBeIgnored Then
                Exit Sub
            End If

            ' A procedure that fails the CommonClass check becomes an InvalidOperationException
            ' carrying its name and ErrorStatement. The Catch block handles it like any other
            ' error, so only the exception report is written, with no page content before it.
            If CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure) = False Then
                Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            ' Both names go through GetProperName with True. spName is used later as the DataSet
            ' table name in the generated listBox1 binding, so the sample indexes dataSet.Tables
            ' by that proper name rather than the raw procedure name.
            Dim databaseName As String = CommonClass.GetProperName(Application.Database, True)
            Dim spName As String = CommonClass.GetProperName(StoredProcedure.Name, True)
            Dim indent As String = "  "

            'This is important for how we write the default values using Just-Code
            Dim sqlObjectType As CommonClass.SqlObjectType

            'Let's find out if we are from a table
            Dim relatedTable As Table = CommonClass.FindRelatedTable(Application, StoredProcedure, sqlObjectType)

            ' The header is written before any body markup. HTMLFooter is written only at the end
            ' of the Try block, so an exception anywhere in between leaves the page without a
            ' footer.
            HTMLHeader(StoredProcedure.Name, "Calling this stored procedure using Visual C# .NET", "../")

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")

            'Let's start part of an overview here
            Response.WriteLine("		<blockquote>")

            ' StoredProcedureCodeIntroduction writes the introductory text for "Visual C# .NET"
            ' inside the blockquote opened just above, and the using directives written next
            ' follow directly after it.
            StoredProcedureCodeIntroduction(StoredProcedure, "Visual C# .NET")

            ' The data-class namespace is read three times from the
            ' "Olymars/DataClassesNamespaceName" setting. It produces a plain using plus the
            ' Params and SPs aliases, which every later code sample relies on.
            Response.WriteLine("					<div class=""Code"">")
            Response.WriteLine("						using System.Data.SqlClient;<br>")
            Response.WriteLine("						using " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ";<br>")
            Response.WriteLine("						using Params = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Parameters;<br>")
            Response.WriteLine("						using SPs = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".StoredProcedures;<br>")
            ' The Fields alias points into the Resultset1.Fields type nested in the generated
            ' procedure class and is written only when StoredProcedure.ReturnsData is true. The
            ' later samples test the same flag before referencing Fields, so no sample uses the
            ' alias unless it was declared here.
            If (StoredProcedure.ReturnsData) Then
                Response.WriteLine("						using Fields = SPs." & CommonClass.GetDataClassStoredProcedureName(Application, Source, StoredProcedure, False) & ".Resultset1.Fields;<br>")
            End If
            Response.WriteLine("					</div>")
            Response.WriteLine("				</blockquote>")

            'Time for the 3rd step here
            Response.WriteLine("				<div class=""MainTitle"">")
            Response.WriteLine("					Third Step:")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<blockquote>")

            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						We are going now to initialize the ""Parameter"" class:")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")

            Response.WriteLine("					<div class=""Comment"">")
            Response.WriteLine("						// Let's instanciate the correct parameter object for this stored<br>")
            Response.WriteLine("						// procedure.<br>")
            Response.WriteLine("						//<br>")
            Response.WriteLine("						// By using True in the constructor, we indicate to the class<br>")
            Response.WriteLine("						// that if we do NOT supply values for some of the stored procedure<br>")
            Response.WriteLine("						// parameters, it means that it should use the stored procedure<br>")
            Response.WriteLine("						// parameters default values instead.")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<div class=""Code"">")
            ' The generated Params class is constructed with true, matching the comment block
            ' above about falling back to the stored procedure's default values. The class name is
            ' the procedure name passed through GetProperName with True, the same form used for
            ' every SPs class later.
            Response.WriteLine("						Params." & CommonClass.GetProperName(StoredProcedure.Name, True) & " Param = new Params." & CommonClass.GetProperName(StoredProcedure.Name, True) & "(true);")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")

            ' The named anchor "Connection" marks the connection-string explanation, so a link can
            ' jump straight to it.
            Response.WriteLine("					<a name=""Connection""></a>")
            Response.WriteLine("					<div class=""Comment"">")
            Response.WriteLine("						// Let's define on which server and database we want to<br>")
            Response.WriteLine("						// execute this stored procedure.<br>")
            Response.WriteLine("						//<br>")
            Response.WriteLine("						// A helper function is available to you if you need to build<br>")
            Response.WriteLine("						// a valid connection string.<br>")
            Response.WriteLine("						// If a blank connection string is supplied, the class will search for:<br>")
            Response.WriteLine("						//<br>")
            Response.WriteLine("						// &nbsp;&nbsp;First an entry in the configuration file:<br>")
            Response.WriteLine("						// &nbsp;&nbsp;&nbsp;&nbsp;&lt;configuration&gt;<br>")
            Response.WriteLine("						// &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;appSettings&gt;<br>")
            ' The appSettings key and the registry path use Application.Database as it stands, not
            ' the databaseName computed earlier, so the documented key shows the database name
            ' exactly as the application holds it.
            Response.WriteLine("						// &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;add key=""" & Application.Database & " ConnectionString"" value=""..."" /&gt;<br>")
            Response.WriteLine("						// &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;/appSettings&gt;<br>")
            Response.WriteLine("						// &nbsp;&nbsp;&nbsp;&nbsp;&lt;/configuration&gt;<br>")
            Response.WriteLine("						//<br>")
            Response.WriteLine("						// &nbsp;&nbsp;Then the following registry entry:<br>")
            Response.WriteLine("						// &nbsp;&nbsp;&nbsp;&nbsp;-Key: HKEY_LOCAL_MACHINE\SOFTWARE\ConnectionStrings\" & Application.Database & "<br>")
            Response.WriteLine("						// &nbsp;&nbsp;&nbsp;&nbsp;-String Value: ConnectionString<br>")
            Response.WriteLine("						// <br>")
            Response.WriteLine("						// To see the documentation on how to build this connection string,<br>")
            Response.WriteLine("						// <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a><br>")
            Response.WriteLine("						//<br>")
            Response.WriteLine("						// You can also supply a valid SqlConnection or<br>")
            Response.WriteLine("						// a valid SqlTransaction object.")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<div class=""Code"">")
            ' GetParamConnectionStringCode produces the actual connection assignment line, with
            ' "CS" selecting the C# form. It writes inside the Code div opened just before it.
            GetParamConnectionStringCode("CS")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")

            Response.WriteLine("					<div class=""Comment"">")
            Response.WriteLine("						// You can specify a command time-out. The default value is 15 seconds.")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<div class=""Code"">")
            ' The sample always sets 60 seconds whatever the procedure, while the comment above
            ' names 15 seconds as the default.
            Response.WriteLine("						Param.CommandTimeOut = 60;")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")

            ' This general note is emitted once before the per-parameter blocks. It says unset
            ' parameters are treated as Null, while each block below adds the default-value
            ' behaviour brought by the true constructor argument.
            Response.WriteLine("					<div class=""Comment"">")
            Response.WriteLine("						// You can now set some or all the stored procedure parameters.<br>")
            Response.WriteLine("						// If a parameter is not set, it will be consider as Null when<br>")
            Response.WriteLine("						// supplied to the stored procedure.")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")

            'We will read only the INPUT Stored Procedure parameters
            Dim parameter As Parameter
            ' Only parameters a caller would set are documented here. The name "@ReturnXML" is
            ' skipped, and so are Output and ReturnValue directions, which leaves Input and
            ' InputOutput parameters. The test also requires sqlObjectType to differ from SpNone.
            ' The only call in this method that can give sqlObjectType a value is
            ' FindRelatedTable, so when it is SpNone this loop writes no per-parameter blocks.
            For Each parameter In StoredProcedure.Parameters
                If (sqlObjectType <> CommonClass.SqlObjectType.SpNone _
                  And parameter.Name <> "@ReturnXML" _
                  And parameter.Direction <> ParameterDirection.Output _
                  And parameter.Direction <> ParameterDirection.ReturnValue) Then

                    'This is the default value
                    Dim defaultValue As String = ""

                    'Initialize the default value
                    If (sqlObjectType = CommonClass.SqlObjectType.SpInsert Or sqlObjectType = CommonClass.SqlObjectType.SpInsert) Then
                        ' For insert procedures, the columns of the related table are scanned to
                        ' find the column behind this parameter. This needs relatedTable to be
                        ' set; otherwise iterating its Columns throws, and the Catch block reports
                        ' the error.
                        Dim Column As Column
                        For Each Column In relatedTable.Columns
                            ' A column matches when "@" followed by its GetSPProperName form
                            ' equals the parameter name exactly. For example, if GetSPProperName
                            ' returns CustomerID for a column, that column matches the parameter
                            ' @CustomerID. Columns with no matching parameter are passed over.
                            If ("@" & CommonClass.GetSPProperName(Column.Name)) = parameter.Name Then
                                ' The first matching column ends the loop whatever its kind. The
                                ' tests run in priority order: identity, then uniqueidentifier
                                ' primary key, then NOT NULL. So an identity column that is also
                                ' NOT NULL is described as generated, not as mandatory.
                                If (Column.IsIdentity = True) Then
                                    defaultValue = "// If you don't supply a [int] value, a new one will be generated for you."
                                    Exit For
                                ElseIf (Column.SqlType = "[uniqueidentifier]" And Column.IsPrimaryKey = True) Then
                                    ' SqlType is compared against the bracketed text
                                    ' "[uniqueidentifier]", and both conditions must hold, so a
                                    ' uniqueidentifier column outside the primary key falls
                                    ' through to the NOT NULL test. The "<br>//" inside the string
                                    ' continues the note onto a second rendered line.
                                    defaultValue = "// If you don't supply a [uniqueidentifier] value, a new one<br>// will be generated for you."
                                    Exit For
                                ElseIf (Column.AllowsNull = False) Then
                                    ' A non-nullable column that is neither an identity nor a
                                    ' uniqueidentifier key is flagged as required for the insert.
                                    defaultValue = "// This parameter is MANDATORY."
                                    Exit For
                                Else
                                    ' A nullable matching column still stops the scan but leaves
                                    ' defaultValue empty, so no extra note is written for that
                                    ' parameter.
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                    'Let's get our variable name for it
                    Dim variableName As String = CommonClass.GetProperName(parameter.Name.Substring(1), False)

                    ' Each qualifying parameter gets its own Comment block. It lists the two
                    ' acceptable .NET types, an optional InputOutput warning, the default-value
                    ' note, the Null literal and a commented-out assignment line.
                    Response.WriteLine("					<div class=""Comment"">")
                    Response.WriteLine("						// TODO: Supply your own value here. Type must be:<br>")
                    ' FullSqlTypesEquivalent and FullCommonTypeSystemEquivalent give the SqlTypes
                    ' name and the CTS name that form the "either ... or" pair.
                    Response.WriteLine("						// either " & parameter.DotNetType.FullSqlTypesEquivalent & "<br>")
                    Response.WriteLine("						//     or " & parameter.DotNetType.FullCommonTypeSystemEquivalent & "<br>")
                    ' InputOutput parameters pass the filter above and receive this extra warning;
                    ' plain Input parameters do not.
                    If (parameter.Direction = ParameterDirection.InputOutput) Then
                        Response.WriteLine("						// Be aware that this parameter is Input/Output and may have<br>")
                        Response.WriteLine("						// a different value after the call.<br>")
                    End If
                    ' When defaultValue is empty, this still writes a line holding only
                    ' indentation, so the block keeps the same layout for every parameter.
                    Response.WriteLine("						" & defaultValue)
                    Response.WriteLine("						<br>//<br>")
                    Dim sqlNullValue As String
                    ' The Null literal depends on the CTS type. System.Object parameters get plain
                    ' null, and every other type gets its SqlTypes name followed by ".Null". For
                    ' example, a FullSqlTypesEquivalent of System.Data.SqlTypes.SqlInt32 produces
                    ' System.Data.SqlTypes.SqlInt32.Null.
                    If (parameter.DotNetType.FullCommonTypeSystemEquivalent = "System.Object") Then
                        sqlNullValue = "null"
                    Else
                        sqlNullValue = parameter.DotNetType.FullSqlTypesEquivalent & ".Null"
                    End If
                    Response.WriteLine("						// If you want to supply the SQL Server Null value, please use:<br>")
                    Response.WriteLine("						// " & sqlNullValue & "<br>")
                    Response.WriteLine("						//<br>")
                    Response.WriteLine("						// If instead, you want to use the stored procedure parameter<br>")
                    Response.WriteLine("						// default value (if present) and because we have instanciated<br>")
                    Response.WriteLine("						// this class using True for the 'useDefaultValue' parameter in the<br>")
                    Response.WriteLine("						// constructor, all you have to do is NOT TO ASSIGN this parameter<br>")
                    Response.WriteLine("						// value.<br>")
                    Response.WriteLine("						//<br>")
                    ' The property name comes from CommonClass.GetParameterName, the same helper
                    ' used for the output-parameter lines in the last step, so the set and read
                    ' samples name the same Param member.
                    Response.WriteLine("						// Param." & CommonClass.GetParameterName(parameter) & " = ...;")
                    Response.WriteLine("					</div>")
                    Response.WriteLine("					<br>")

                End If
            Next

            ' Closes the blockquote opened for the third step, after the last per-parameter block.
            Response.WriteLine("				</blockquote>")

            'Let's display the last step here
            Response.WriteLine("				<div class=""MainTitle"">")
            ' The last step writes a single sample when the procedure returns no data. When it
            ' does return data, it writes DataSet and SqlDataReader samples, plus string and
            ' XmlReader samples for XML-capable procedures.
            Response.WriteLine("					Last Step:")
            Response.WriteLine("				</div>")

            Response.WriteLine("				<blockquote>")

            ' CommonClass.StoredProcedureReturnsData chooses between the plain Execute sample and
            ' the result-set samples. Inside the data branch, StoredProcedure.ReturnsData is
            ' tested on its own, and where it is false the branch writes placeholder text instead
            ' of real field names.
            If (CommonClass.StoredProcedureReturnsData(StoredProcedure) = False) Then

                'This is the ONLY case where we do not return any ResultSet
                Response.WriteLine("					<div class=""MainBody"">")
                Response.WriteLine("						Now let's execute the stored procedure itself")
                Response.WriteLine("						and retrieve back the ReturnValue/Output parameters:")
                Response.WriteLine("					</div>")
                Response.WriteLine("					<br>")

                Response.WriteLine("					<div class=""Comment"">")
                Response.WriteLine("						// Let's now instanciate the corresponding stored procedure object.<br>")
                Response.WriteLine("						<br>")
                Response.WriteLine("						// <b>false</b> means that we do not want the Execute method to throw any<br>")
                Response.WriteLine("						// exception but instead we want to get a boolean return status.")
                Response.WriteLine("					</div>")
                Response.WriteLine("					<div class=""Code"">")
                ' Every SPs instance in the samples is built with false. Each sample therefore
                ' tests the boolean from Execute and sends failure to the text written by
                ' CSErrorHandling.
                Response.WriteLine("						SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & " SP = new SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & "(false);")
                Response.WriteLine("					</div>")
                Response.WriteLine("					<br>")

                Response.WriteLine("					<div class=""Comment"">")
                Response.WriteLine("						// You can now execute the stored procedure.")
                Response.WriteLine("					</div>")
                Response.WriteLine("					<div class=""Code"">")
                ' In this branch Execute takes only the parameter object by ref, since there is no
                ' result set to hand back.
                Response.WriteLine("						if (SP.Execute(ref Param)) {<br>")
                Response.WriteLine("						<br>")

                Response.WriteLine("							<div class=""FixedComment"">")
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// You can now retrieve the RETURN_VALUE<br>")
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// and all the Input/Output parameters.")
                Response.WriteLine("							</div>")

                ' After a successful call, only Output and InputOutput parameters get a retrieval
                ' snippet. ReturnValue and Input parameters get none, even though the comment
                ' above mentions RETURN_VALUE.
                For Each parameter In StoredProcedure.Parameters
                    Dim variableName As String = CommonClass.GetProperName(parameter.Name.Substring(1), False)
                    Select Case parameter.Direction
                        Case ParameterDirection.Output, ParameterDirection.InputOutput
                            ' Each value is read only when its IsNull property is false, which is
                            ' the null-check pattern every output sample on the page repeats.
                            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;if (!Param." & CommonClass.GetParameterName(parameter) & ".IsNull) {<br>")
                            Response.WriteLine("							<br>")
                            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;... = Param." & CommonClass.GetParameterName(parameter) & ".Value;<br>")
                            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;}")
                            Response.WriteLine("							<br>")
                    End Select
                Next
                Response.WriteLine("						}<br>")
                Response.WriteLine("						else {<br>")
                Response.WriteLine("						<br>")
                ' CSErrorHandling writes the body of the else branch. The same helper is called
                ' for each Execute variant, so every sample shows the same failure handling.
                CSErrorHandling()
                Response.WriteLine("						}<br>")
                Response.WriteLine("						<br>")

                Response.WriteLine("						<div class=""FixedComment"">")
                Response.WriteLine("							// Now, you can dispose those objects.")
                Response.WriteLine("						</div>")
                ' Param and SP are disposed after the if/else, so the sample frees them whether
                ' Execute succeeded or not.
                Response.WriteLine("						Param.Dispose();<br>")
                Response.WriteLine("						SP.Dispose();<br>")

                Response.WriteLine("					</div>")

            Else
                'This means that the stored procedure is returning at least one ResultSet
                Response.WriteLine("					<div class=""MainBody"">")
                Response.WriteLine("						Now let's execute the stored procedure itself")
                Response.WriteLine("						and retrieve back the ReturnValue/Output parameters.")
                Response.WriteLine("					</div>")
                Response.WriteLine("					<br>")
                ' The DataSet and SqlDataReader paragraph is written for every data-returning
                ' procedure, and the XML paragraph is appended after it only when it applies.
                Response.WriteLine("					<div class=""MainBody"">")
                Response.WriteLine("						Since this stored procedure returns data, you are able to get this data")
                Response.WriteLine("						in a <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatadatasetclasstopic.htm"">DataSet</a> or in a <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlDataReaderClassTopic.htm"">SqlDataReader</a>.")
                Response.WriteLine("					</div>")
                Response.WriteLine("					<br>")
                ' The XML note appears only when CommonClass.StoredProcedureReturnsXML is true.
                ' The same check guards the string and XmlReader samples further down, so the note
                ' and those samples always appear together.
                If (CommonClass.StoredProcedureReturnsXML(StoredProcedure)) Then
                    Response.WriteLine("					<div class=""MainBody"">")
                    Response.WriteLine("						Since this stored procedure is able to retrieve also some XML, you are able to get this XML")
                    Response.WriteLine("						in a string or an <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemXmlXmlReaderClassTopic.htm"">XmlReader</a>.")
                    Response.WriteLine("					</div>")
                    Response.WriteLine("					<br>")
                End If

                ' The DataSet sample opens by asking for a ListBox named listBox1, and the binding
                ' code written below refers to it by that exact name.
                Response.WriteLine("					<div class=""MainTitle"">")
                Response.WriteLine("						Getting back a DataSet:")
                Response.WriteLine("					</div>")
                Response.WriteLine("					<blockquote>")
                Response.WriteLine("						<div class=""MainBody"">")
                Response.WriteLine("							Drop a ListBox on your Windows form and name it <b>listBox1</b>:")
                Response.WriteLine("						</div>")
                Response.WriteLine("						<br>")
                Response.WriteLine("						<div class=""Comment"">")
                Response.WriteLine("							// Let's now instanciate the corresponding stored procedure object.<br>")
                Response.WriteLine("							<br>")
                Response.WriteLine("							// <b>false</b> means that we do not want the Execute method to throw any<br>")
                Response.WriteLine("							// exception but instead we want to get a boolean return status.")
                Response.WriteLine("						</div>")
                Response.WriteLine("						<div class=""Code"">")
                Response.WriteLine("							SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & " SP = new SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & "(false);")
                Response.WriteLine("						</div>")
                Response.WriteLine("						<br>")

                Response.WriteLine("						<div class=""Comment"">")
                Response.WriteLine("							// You can now execute the stored procedure and get back<br>")
                Response.WriteLine("							// a populated DataSet.")
                Response.WriteLine("						</div>")
                Response.WriteLine("						<div class=""Code"">")
                ' The DataSet variable starts as null and is passed by ref, so the sample expects
                ' Execute to fill it in.
                Response.WriteLine("							System.Data.DataSet dataSet = null;<br>")
                Response.WriteLine("							if (SP.Execute(ref Param, ref dataSet)) {<br>")
                Response.WriteLine("							<br>")

                Response.WriteLine("							<div class=""FixedComment"">")
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// You can now retrieve the RETURN_VALUE<br>")
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// and all the Input/Output parameters.")
                Response.WriteLine("							</div>")

                ' As in the no-data sample, Output and InputOutput values are read right after a
                ' successful Execute. The reader-based samples below say instead that these values
                ' are unavailable until the reader is closed.
                For Each parameter In StoredProcedure.Parameters
                    Dim variableName As String = CommonClass.GetProperName(parameter.Name.Substring(1), False)
                    Select Case parameter.Direction
                        Case ParameterDirection.Output, ParameterDirection.InputOutput
                            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;if (!Param." & CommonClass.GetParameterName(parameter) & ".IsNull) {<br>")
                            Response.WriteLine("							<br>")
                            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;... = Param." & CommonClass.GetParameterName(parameter) & ".Value;<br>")
                            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;}")
                            Response.WriteLine("							<br>")
                    End Select
                Next
                Response.WriteLine("							<br>")

                Response.WriteLine("							<div class=""FixedComment"">")
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// Next, for example, you can do some DataBinding with a ListBox.")
                Response.WriteLine("							</div>")
                Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;listBox1.BeginUpdate();<br>")
                ' The DataSet table is looked up by spName and its DefaultView becomes the
                ' DataSource. BeginUpdate and EndUpdate around the binding suspend ListBox redraws
                ' while it is being set.
                Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;listBox1.DataSource = dataSet.Tables[""" & spName & """].DefaultView;<br>")
                Response.WriteLine("							<br>")

                ' When the procedure reports data, DisplayMember and ValueMember both bind to the
                ' first field of the first result set, reached through the Fields alias declared
                ' in the introduction.
                If (StoredProcedure.ReturnsData) Then
                    Response.WriteLine("							<div class=""FixedComment"">")
                    Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// Note that you have access to some helper functions<br>")
                    Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// to retrieve some return fields name.")
                    Response.WriteLine("							</div>")
                    ' Both members name the same field through its ColumnName helper, so the list
                    ' shows and returns that one column.
                    Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;listBox1.DisplayMember = Fields." & CommonClass.GetProperName(StoredProcedure.Resultsets.Item(0).Fields.Item(0).Name, True) & ".ColumnName;<br>")
                    Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;listBox1.ValueMember = Fields." & CommonClass.GetProperName(StoredProcedure.Resultsets.Item(0).Fields.Item(0).Name, True) & ".ColumnName;<br>")
                Else
                    ' Without result-set metadata, the member names are left as "..." placeholders
                    ' for the reader to replace.
                    Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;listBox1.DisplayMember = ""..."";<br>")
                    Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;listBox1.ValueMember = ""..."";<br>")
                End If
                Response.WriteLine("							<br>")
                Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;listBox1.EndUpdate();<br>")
                Response.WriteLine("							}<br>")
                Response.WriteLine("							else {<br>")
                Response.WriteLine("							<br>")
                CSErrorHandling()
                Response.WriteLine("							}<br>")
                Response.WriteLine("							<br>")

                Response.WriteLine("							<div class=""FixedComment"">")
                Response.WriteLine("								// Now, you can dispose those objects.")
                Response.WriteLine("							</div>")
                Response.WriteLine("							Param.Dispose();<br>")
                Response.WriteLine("							SP.Dispose();<br>")
                Response.WriteLine("						</div>")
                Response.WriteLine("					</blockquote>")
                Response.WriteLine("					<br>")
                ' The SqlDataReader sample is written for every data-returning procedure, whatever
                ' the XML check says.
                Response.WriteLine("					<div class=""MainTitle"">")
                Response.WriteLine("						Getting back a SqlDataReader:")
                Response.WriteLine("					</div>")
                Response.WriteLine("					<br>")
                Response.WriteLine("					<blockquote>")
                Response.WriteLine("						<div class=""Comment"">")
                Response.WriteLine("							// Let's now instanciate the corresponding stored procedure object.<br>")
                Response.WriteLine("							<br>")
                Response.WriteLine("							// <b>false</b> means that we do not want the Execute method to throw any<br>")
                Response.WriteLine("							// exception but instead we want to get a boolean return status.")
                Response.WriteLine("						</div>")
                Response.WriteLine("						<div class=""Code"">")
                Response.WriteLine("							SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & " SP = new SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & "(false);")
                Response.WriteLine("						</div>")
                Response.WriteLine("						<br>")

                Response.WriteLine("						<div class=""Comment"">")
                Response.WriteLine("							// You can now execute the stored procedure and get back<br>")
                Response.WriteLine("							// a SqlDataReader.")
                Response.WriteLine("						</div>")
                Response.WriteLine("						<div class=""Code"">")
                Response.WriteLine("							System.Data.SqlClient.SqlDataReader sqlDataReader;<br>")
                ' The reader comes back through an out argument, so the C# sample declares it
                ' without an initial value, unlike the DataSet, which is set to null because it
                ' goes by ref.
                Response.WriteLine("							if (SP.Execute(ref Param, out sqlDataReader)) {<br>")
                Response.WriteLine("							<br>")

                Response.WriteLine("							<div class=""FixedComment"">")
                ' Because of this note, the reader sample does not list output parameters inside
                ' its success branch, unlike the DataSet sample.
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// Because we are using a SqlDataReader, we cannot retrieve<br>")
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// the RETURN_VALUE or any output parameters until we<br>")
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// close this SqlDataReader.")
                Response.WriteLine("							</div>")
                Response.WriteLine("							<br>")

                Response.WriteLine("							<div class=""FixedComment"">")
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// We can now iterate on each record of the SqlDataReader")
                Response.WriteLine("							</div>")
                Response.WriteLine("							<div class=""FixedCode"">")
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;while (sqlDataReader.Read()) {<br>")
                Response.WriteLine("								<br>")
                Response.WriteLine("							</div>")

                Response.WriteLine("							<div class=""FixedComment"">")
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;// Note that you have access to some helper functions<br>")
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;// to retrieve some return fields index.")
                Response.WriteLine("							</div>")

                ' With metadata, one GetValue line is written for each field of the first result
                ' set, using the ColumnIndex helper under the Fields alias. Fields of any later
                ' result sets are not shown.
                If (StoredProcedure.ReturnsData) Then
                    Dim field As Field
                    For Each field In StoredProcedure.Resultsets.Item(0).Fields
                        Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;... = sqlDataReader.GetValue(Fields." & CommonClass.GetProperName(field.Name, True) & ".ColumnIndex));<br>")
                        Response.WriteLine("								<br>")
                    Next
                Else
                    ' Without metadata, a single placeholder line is written. The &lt; and &gt;
                    ' entities make the angle brackets display as text instead of being read as a
                    ' tag.
                    Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;... = sqlDataReader.GetValue(&lt;Your index column&gt;);<br>")
                End If
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine();<br>")
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;}<br>")
                Response.WriteLine("								<br>")
                Response.WriteLine("								<div class=""FixedComment"">")
                Response.WriteLine("									&nbsp;&nbsp;&nbsp;&nbsp;// We MUST close our SqlDataReader to free the database connection.")
                Response.WriteLine("								</div>")
                ' The reader is closed inside the success branch, after the read loop ends.
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;sqlDataReader.Close();<br>")
                Response.WriteLine("							}<br>")
                Response.WriteLine("							else {<br>")
                Response.WriteLine("							<br>")
                CSErrorHandling()
                Response.WriteLine("							}<br>")
                Response.WriteLine("							<br>")

                Response.WriteLine("							<div class=""FixedComment"">")
                Response.WriteLine("								// Now, we can close the connection.")
                Response.WriteLine("							</div>")
                ' The connection is closed and disposed before Param and SP are disposed, and the
                ' XmlReader sample repeats this same order.
                Response.WriteLine("							SP.Connection.Close();<br>")
                Response.WriteLine("							SP.Connection.Dispose();<br>")
                Response.WriteLine("							<br>")

                Response.WriteLine("							<div class=""FixedComment"">")
                Response.WriteLine("								// Now, we can dispose our objects.")
                Response.WriteLine("							</div>")
                Response.WriteLine("							Param.Dispose();<br>")
                Response.WriteLine("							SP.Dispose();<br>")
                Response.WriteLine("						</div>")
                Response.WriteLine("					</blockquote>")
                Response.WriteLine("					<br>")

                ' The string and XmlReader samples are written only for procedures that
                ' CommonClass.StoredProcedureReturnsXML accepts, inside the data branch.
                If (CommonClass.StoredProcedureReturnsXML(StoredProcedure)) Then
                    Response.WriteLine("					<div class=""MainTitle"">")
                    Response.WriteLine("						Getting back a string (XML):")
                    Response.WriteLine("					</div>")
                    Response.WriteLine("					<br>")
                    Response.WriteLine("					<blockquote>")
                    Response.WriteLine("						<div class=""Comment"">")
                    Response.WriteLine("							// Let's now instanciate the corresponding stored procedure object.<br>")
                    Response.WriteLine("							<br>")
                    Response.WriteLine("							// <b>false</b> means that we do not want the Execute method to throw any<br>")
                    Response.WriteLine("							// exception but instead we want to get a boolean return status.")
                    Response.WriteLine("						</div>")
                    Response.WriteLine("						<div class=""Code"">")
                    Response.WriteLine("							SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & " SP = new SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & "(false);")
                    Response.WriteLine("						</div>")
                    Response.WriteLine("						<br>")

                    Response.WriteLine("						<div class=""Comment"">")
                    Response.WriteLine("							// We can now execute the stored procedure and get back<br>")
                    Response.WriteLine("							// some XML content in a string.")
                    Response.WriteLine("						</div>")
                    Response.WriteLine("						<div class=""Code"">")
                    ' XMLContent starts as an empty string and goes by ref into Execute. This is
                    ' the third overload on the page, after the parameter-only one and the DataSet
                    ' one.
                    Response.WriteLine("							string XMLContent = """";<br>")
                    Response.WriteLine("							if (SP.Execute(ref Param, ref XMLContent))<br>")
                    Response.WriteLine("							{<br>")

                    Response.WriteLine("							<div class=""FixedComment"">")
                    Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// We can now retrieve the RETURN_VALUE<br>")
                    Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// and all the Input/Output parameters.")
                    Response.WriteLine("							</div>")

                    ' Unlike the earlier loops, this one writes each if without braces, with the
                    ' assignment on the next indented line.
                    For Each parameter In StoredProcedure.Parameters
                        Dim variableName As String = CommonClass.GetProperName(parameter.Name.Substring(1), False)
                        Select Case parameter.Direction
                            Case ParameterDirection.Output, ParameterDirection.InputOutput
                                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;if (!Param." & CommonClass.GetParameterName(parameter) & ".IsNull)<br>")
                                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;... = Param." & CommonClass.GetParameterName(parameter) & ".Value;<br>")
                                Response.WriteLine("							<br>")
                        End Select
                    Next

                    Response.WriteLine("							<div class=""FixedComment"">")
                    Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// We can now display the XML<br>")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(XMLContent);<br>")
                    Response.WriteLine("							}<br>")
                    Response.WriteLine("							else<br>")
                    Response.WriteLine("							{<br>")
                    CSErrorHandling()
                    Response.WriteLine("							}<br>")
                    Response.WriteLine("							<br>")

                    Response.WriteLine("							<div class=""FixedComment"">")
                    Response.WriteLine("								// Now, we can dispose our objects.")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("							Param.Dispose();<br>")
                    Response.WriteLine("							SP.Dispose();<br>")
                    Response.WriteLine("						</div>")
                    Response.WriteLine("					</blockquote>")
                    Response.WriteLine("					<br>")

                    Response.WriteLine("					<div class=""MainTitle"">")
                    Response.WriteLine("						Getting back a XmlReader:")
                    Response.WriteLine("					</div>")
                    Response.WriteLine("					<br>")
                    Response.WriteLine("					<blockquote>")
                    Response.WriteLine("						<div class=""Comment"">")
                    Response.WriteLine("							// Let's now instanciate the corresponding stored procedure object.<br>")
                    Response.WriteLine("							<br>")
                    Response.WriteLine("							// <b>false</b> means that we do not want the Execute method to throw any<br>")
                    Response.WriteLine("							// exception but instead we want to get a boolean return status.")
                    Response.WriteLine("						</div>")
                    Response.WriteLine("						<div class=""Code"">")
                    Response.WriteLine("							SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & " SP = new SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & "(false);")
                    Response.WriteLine("						</div>")
                    Response.WriteLine("						<br>")

                    Response.WriteLine("						<div class=""Comment"">")
                    Response.WriteLine("							// We can now execute the stored procedure and get back<br>")
                    Response.WriteLine("							// a XmlReader.")
                    Response.WriteLine("						</div>")
                    Response.WriteLine("						<div class=""Code"">")
                    Response.WriteLine("							System.Xml.XmlReader xmlReader;<br>")
                    Response.WriteLine("							if (SP.Execute(ref Param, out xmlReader))<br>")
                    Response.WriteLine("							{<br>")

                    Response.WriteLine("							<div class=""FixedComment"">")
                    Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// Because we are using an XmlReader, we cannot retrieve<br>")
                    Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// the RETURN_VALUE or any output parameters until we<br>")
                    Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// close this XmlReader.")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("							<br>")

                    Response.WriteLine("							<div class=""FixedComment"">")
                    Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// We can now play with the XmlReader.")
                    Response.WriteLine("							</div>")
                    ' MoveToContent skips ahead to the first content node, so ReadOuterXml then
                    ' prints the whole root element with its markup.
                    Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;xmlReader.MoveToContent();<br>")
                    Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(xmlReader.ReadOuterXml());<br>")
                    Response.WriteLine("							<br>")

                    Response.WriteLine("							<div class=""FixedComment"">")
                    Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;// We MUST close our SqlDataReader to free the database connection.")
                    Response.WriteLine("							</div>")
                    ' The XmlReader is closed inside the success branch, and the connection is
                    ' closed and disposed after the if/else, as in the SqlDataReader sample.
                    Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;xmlReader.Close();<br>")
                    Response.WriteLine("							}<br>")
                    Response.WriteLine("							else<br>")
                    Response.WriteLine("							{<br>")
                    CSErrorHandling()
                    Response.WriteLine("							}<br>")
                    Response.WriteLine("							<br>")

                    Response.WriteLine("							<div class=""FixedComment"">")
                    Response.WriteLine("								// Now, we can close the connection.")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("							SP.Connection.Close();<br>")
                    Response.WriteLine("							SP.Connection.Dispose();<br>")
                    Response.WriteLine("							<br>")

                    Response.WriteLine("							<div class=""FixedComment"">")
                    Response.WriteLine("								// Now, we can dispose our objects.")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("							Param.Dispose();<br>")
                    Response.WriteLine("							SP.Dispose();<br>")

                    Response.WriteLine("						</div>")
                    Response.WriteLine("					</blockquote>")

                End If
                Response.WriteLine("					</blockquote>")

            End If

            Response.WriteLine("				</blockquote>")

            Response.WriteLine("		</blockquote>")

            ' The footer is reached only when every step above completed without an exception.
            HTMLFooter()

        Catch ex As Exception

            ' The exception report goes into the same Response stream, after whatever part of the
            ' page was already written. It shows the short message first and then the full
            ' ToString text with the stack trace.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(ex.ToString)

            ' In design mode the error is also shown in a dialog and not rethrown, so the caller
            ' carries on. Otherwise it is rethrown after being written.
            If (Source.DesignMode = True) Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If

        End Try

    End Sub

#End Region

End Class
