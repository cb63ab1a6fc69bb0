' Writes HTML pages of sample code showing how to set up a generated data-bound control for one
' stored procedure, along with connection snippets. VBCustomControl drives the output. After the
' shared header it calls GetConnectionStringCode to emit a ConnectionString declaration. It then
' emits one placeholder variable per input parameter, an Initialize call that passes
' ConnectionString and those variables, and a RefreshData call whose form depends on the control
' kind. Each snippet goes out through Response.WriteLine, using &nbsp; runs for indentation and
' <br> for line ends, so the sample code is displayed rather than compiled.
Imports BuiltInGroupsExtension
Imports Olymars

Partial Public Class Group7

#Region "Custom Controls"

    ''' <summary>
    ''' Context is compared with "Web" and "Windows" below, and ControlClassName is only handed to
    ''' the header. The VB sample varies on four choices made here: whether parameters exist,
    ''' whether the control binds whole rows (DisplayFieldsEdit), whether the procedure returns
    ''' data, and whether the control checks several items.
    ''' </summary>
    Private Sub VBCustomControl(ByVal Context As String, ByVal StoredProcedure As SqlDbScan.StoredProcedure, ByVal ControlClassName As String)

        Dim VBControlName As String
        Dim CSControlName As String
        Dim DBName As String = CommonClass.GetProperName(Application.Database, True)
        Dim Parameter As SqlDbScan.Parameter
        Dim Separator As String
        Dim ProperName As String
        Dim AddParameters As Boolean
        Dim DisplayFieldsEdit As Boolean
        Dim NumberOfParameters As Integer
        Dim StoredProcedureName As String = StoredProcedure.Name
        ' Indentation for emitted continuation lines; browsers collapse plain spaces, so
        ' non-breaking spaces keep the sample's layout.
        Dim Tabs As String = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"

        Dim SqlType As CommonClass.SqlObjectType
        ' SqlType is read below to tell user procedures (SpNone) from table-generated ones, and it
        ' is not assigned anywhere else in this method.
        Dim ARelated As SqlDbScan.Table = CommonClass.FindRelatedTable(Application, StoredProcedure, SqlType)
        Dim ControlName As String

        ' VBControlName and CSControlName are read after this call and are not assigned anywhere
        ' else here, so their values come from the header call.
        CustomControlsHeader(Context, StoredProcedure, ControlClassName, "VB", ControlName, VBControlName, CSControlName)

        ' True for Web Repeaters, Web DataLists and DataGrids in any context; for example, a Web
        ' DataGrids control sets it but a Windows Repeaters control does not. Controls with this
        ' flag get no Value Member or Display Member arguments and call RefreshData with no key.
        DisplayFieldsEdit = (Context = "Web" And CSControlName = "Repeaters") Or _
            (Context = "Web" And CSControlName = "DataLists") Or _
            CSControlName = "DataGrids"

        Response.WriteLine("					<div class=""Code"">")
        Response.WriteLine("						<div class=""FixedComment"">")
        Response.WriteLine("							' Let's build a connection string to the database.<br>")


        Response.WriteLine("							' Note: the connection string policy is described <a href=""../../Stored_Procedures/" & StoredProcedure.Name & "_CS.htm#Connection"">here</a>.<br>")

        Response.WriteLine("							' <br>")
        Response.WriteLine("							' To see the documentation on how to build this connection string,<br>")
        Response.WriteLine("							' <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a>")
        Response.WriteLine("						</div>")

        ' Must precede the Initialize line written further down, since that line references the
        ' ConnectionString variable emitted here.
        GetConnectionStringCode("VB")

        Response.WriteLine("						<br>")

        ' Baseline of parameters that get no sample variable, namely the return value. Example: a
        ' user procedure with a return value and @Id has a count of 2, which exceeds 1, so a
        ' variable for @Id is emitted; with the return value alone, nothing is.
        NumberOfParameters = 1

        ' Was a return value call needed?
        AddParameters = False

        ' For a procedure generated for a table, @ReturnXML is also excluded from the sample variables,
        ' so it raises the baseline to 2. This must stay in step with the filter in the loop
        ' below.
        If Not SqlType = CommonClass.SqlObjectType.SpNone And _
            Not StoredProcedure.Parameters("@ReturnXML") Is Nothing Then
            NumberOfParameters = 2
        End If

        If StoredProcedure.Parameters.Count > NumberOfParameters Then
            AddParameters = True

            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							' Thoses variables are here to allow you to specify some values<br>")
            Response.WriteLine("							' for the underlying stored procedure parameters.")
            Response.WriteLine("						</div>")
            Response.WriteLine("						<br>")
            ' Separator collects one continuation line per emitted variable, to be spliced into
            ' the Initialize call later. When no variables are emitted it stays Nothing, which
            ' VB's & operator treats as an empty string.
            Separator = ""
            For Each Parameter In StoredProcedure.Parameters
                ' The return value gets no variable, since the sample supplies input values
                ' only. @ReturnXML is skipped unless the procedure is a user one, matching the
                ' baseline count above.
                If Not Parameter.Direction = SqlDbScan.ParameterDirection.ReturnValue AndAlso _
                    (SqlType = CommonClass.SqlObjectType.SpNone Or _
                    Not Parameter.Name = "@ReturnXML") Then

                    ' Drops the leading @ before taking the proper name. For example, @CustomerId
                    ' becomes GetProperName("CustomerId", True); the sample then declares an
                    ' underscore-prefixed variable with that result, and Separator gains a
                    ' matching ", _" entry.
                    ProperName = CommonClass.GetProperName(Parameter.Name.Substring( _
                        1, Parameter.Name.Length - 1), True)

                    Response.WriteLine("						<div class=""FixedComment"">")
                    Response.WriteLine("							' TODO: Supply your own value here. Type must be:<br>")
                    ' Both type names come from the parameter's DotNetType, so the sample tells
                    ' the reader which kinds of value the generated control accepts for it.
                    Response.WriteLine("							' either " & Parameter.DotNetType.FullSqlTypesEquivalent & "<br>")
                    Response.WriteLine("							'     or " & Parameter.DotNetType.FullCommonTypeSystemEquivalent)
                    Response.WriteLine("						</div>")
                    Response.WriteLine("						Dim _" & ProperName & " As Object = Nothing<br>")
                    Response.WriteLine("						<br>")
                    Separator = Separator & Tabs & ", _" & ProperName & " _<br>"
                End If
            Next
        End If

        Response.WriteLine("						<br>")
        Response.WriteLine("						<div class=""FixedComment"">")
        Response.WriteLine("							' Let's initialize the control by specifying the connection string<br>")

        ' The wording mentions parameters only when at least one placeholder variable was emitted
        ' above.
        If AddParameters Then
            Response.WriteLine("							' and all the needed parameters to call the underlying stored<br>")
            Response.WriteLine("							' procedure.<br>")
        End If

        If Not DisplayFieldsEdit Then
            Response.WriteLine("							'<br>")
            Response.WriteLine("							' You need also to specify which field will be used for both the<br>")
            Response.WriteLine("							' ""Value Member"" and the ""Display Member"".<br>")

            ' Field names come from the first resultset only. When the procedure returns no data,
            ' both the list and the intellisense note are skipped, and only the generic
            ' instruction remains.
            If StoredProcedure.ReturnsData Then
                Response.WriteLine("							' You can use one of the following field names:<br>")

                Dim Field As SqlDbScan.Field
                For Each Field In StoredProcedure.Resultsets(0).Fields
                    Response.WriteLine("							'" & Tabs & "-> [" & Field.Name & "]<br>")
                Next

                Response.WriteLine("							'<br>")
                Response.WriteLine("							' Note that a helper exists to help you write a field name<br>")
                Response.WriteLine("							' quickly, using the Visual Studio.NET intellisense technology:<br>")
                Response.WriteLine("							' It is located here:<br>")
                Response.WriteLine("							' StoredProcedures." & StoredProcedureName & ".Resultset1.Fields<br>")
                Response.WriteLine("							<br>")
            End If
        End If

        Response.WriteLine("						</div>")

        ' Row-binding controls take only the connection string and the parameter variables, while
        ' the others also take two placeholder field-name strings. Because each Separator entry
        ' already ends in " _<br>", the closing parenthesis lands on its own indented line.
        If DisplayFieldsEdit Then
            Response.WriteLine("						" & VBControlName & ".Initialize(ConnectionString _<br>" & _
                Separator & Tabs & ")<br>")
        Else
            Response.WriteLine("						" & VBControlName & ".Initialize(ConnectionString _<br>" & _
                Tabs & ", ""Value Member here"" _<br>" & _
                Tabs & ", ""Display Member here"" _<br>" & _
                Separator & Tabs & ")<br>")
        End If

        Response.WriteLine("						<br>")

        ' Multi-check controls receive an ArrayList of keys, other single-selection controls
        ' receive one key that may be Nothing, and row-binding controls refresh with no argument.
        If (Context = "Windows" And CSControlName = "CheckedListBoxes") Or _
           (Context = "Web" And CSControlName = "CheckBoxLists") Then

            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							' If you want the control to check automatically one or more<br>")
            Response.WriteLine("							' specific records, fill an ArrayList (<a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemCollectionsArrayListClassTopic.htm"">System.Collections.ArrayList</a>)<br>")
            Response.WriteLine("							' with the desired primay keys.")
            Response.WriteLine("						</div>")

            Response.WriteLine("						Dim PrimaryKeys As New System.Collections.ArrayList()<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						PrimaryKeys.Add(...)<br>")
            Response.WriteLine("						PrimaryKeys.Add(...)<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						" & VBControlName & ".RefreshData(PrimaryKeys)<br>")
            Response.WriteLine("						<br>")
        Else

            If Not DisplayFieldsEdit Then
                Response.WriteLine("						<div class=""FixedComment"">")
                Response.WriteLine("							' If you want the control to select automatically a specific<br>")
                Response.WriteLine("							' record, give the desired primay key. If a null value is supplied,<br>")
                Response.WriteLine("							' the control will select the first record.")
                Response.WriteLine("						</div>")
                ' The sample key starts as Nothing, the case the emitted note describes as
                ' selecting the first record.
                Response.WriteLine("						Dim PrimaryKey As Object = Nothing<br>")
                Response.WriteLine("						<br>")
                Response.WriteLine("						" & VBControlName & ".RefreshData(PrimaryKey)<br>")
                Response.WriteLine("						<br>")
            Else
                Response.WriteLine("						" & VBControlName & ".RefreshData()<br>")
                Response.WriteLine("						<br>")
            End If
        End If

        ' Closes the Code div opened above. This method opens no blockquote itself, so the two
        ' closing tags pair with markup written before its own output.
        Response.WriteLine("					</div>")
        Response.WriteLine("				</blockquote>")
        Response.WriteLine("			</blockquote>")
    End Sub

    ''' <summary>
    ''' Writes a ConnectionString declaration in C# or VB that calls
    ''' Information.BuildConnectionString with the configured server and database names as quoted
    ''' literals. Any Language value other than "CS" or "VB" writes nothing.
    ''' </summary>
    Private Sub GetConnectionStringCode(ByVal Language As String)

        ' Narrower indentation than VBCustomControl's, used for the wrapped second line of the
        ' declaration.
        Dim Tabs As String = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"
        Select Case Language
            Case "CS"
                Response.WriteLine("						string ConnectionString =<br>" & _
                 Tabs & "Information.BuildConnectionString(""" & Application.Server & _
                                   """, """ & Application.Database & """);<br>")

            Case "VB"

                Response.WriteLine("						Dim ConnectionString As String = _<br>" & _
                    Tabs & "Information.BuildConnectionString(""" & Application.Server & _
                    """, """ & Application.Database & """)<br>")

        End Select

    End Sub

    ''' <summary>
    ''' Writes three alternative samples, each ending in Param.SetUpConnection: one with the
    ''' connection string, one with an opened SqlConnection, and one with a SqlTransaction begun on
    ''' an opened connection, which the caller then commits or rolls back. Other Language values
    ''' produce no output.
    ''' </summary>
    Private Sub GetParamConnectionStringCode(ByVal Language As String)

        Dim Tabs As String = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"
        Select Case Language
            Case "CS"
                Response.WriteLine("						<br>")
                ' Every line carries Tabs after the fixed HTML indentation, so the three cases
                ' appear nested under the surrounding sample.
                Response.WriteLine("						<div class=""FixedComment"">" & Tabs & "// First case: you can supply a connection string</div>")
                Response.WriteLine("						" & Tabs & "string ConnectionString = Information.BuildConnectionString(""" & Application.Server & """, """ & Application.Database & """);<br>")
                Response.WriteLine("						" & Tabs & "Param.SetUpConnection(ConnectionString);<br>")
                Response.WriteLine("						<br>")
                Response.WriteLine("						<div class=""FixedComment"">" & Tabs & "// Second case: you can supply a valid <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatasqlclientsqlconnectionclasstopic.htm"">SqlConnection</a> object</div>")
                Response.WriteLine("						" & Tabs & "SqlConnection sqlConnection = new SqlConnection(ConnectionString);<br>")
                Response.WriteLine("						" & Tabs & "sqlConnection.Open();<br>")
                Response.WriteLine("						<br>")
                Response.WriteLine("						" & Tabs & "Param.SetUpConnection(sqlConnection);<br>")
                Response.WriteLine("						<br>")
                Response.WriteLine("						<div class=""FixedComment"">" & Tabs & "// Third case: you can supply a valid <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlTransactionClassTopic.htm"">SqlTransaction</a> object</div>")
                Response.WriteLine("						" & Tabs & "SqlConnection sqlConnection = new SqlConnection(ConnectionString);<br>")
                Response.WriteLine("						" & Tabs & "sqlConnection.Open();<br>")
                Response.WriteLine("						<br>")
                Response.WriteLine("						" & Tabs & "SqlTransaction sqlTransaction = sqlConnection.BeginTransaction();<br>")
                Response.WriteLine("						<br>")
                Response.WriteLine("						" & Tabs & "Param.SetUpConnection(sqlTransaction);<br>")
                Response.WriteLine("						<div class=""FixedComment"">" & Tabs & "// Note: you can call sqlTransaction.Commit()</br>")
                Response.WriteLine("						" & Tabs & "// or sqlTransaction.Rollback() after the call.</div>")

            ' Mirrors the C# branch line for line, with VB declarations and no statement
            ' semicolons.
            Case "VB"
                Response.WriteLine("						<br>")
                Response.WriteLine("						<div class=""FixedComment"">" & Tabs & "' First case: you can supply a connection string</div>")
                Response.WriteLine("						" & Tabs & "Dim ConnectionString As String = Information.BuildConnectionString(""" & Application.Server & """, """ & Application.Database & """)<br>")
                Response.WriteLine("						" & Tabs & "Param.SetUpConnection(ConnectionString)<br>")
                Response.WriteLine("						<br>")
                Response.WriteLine("						<div class=""FixedComment"">" & Tabs & "' Second case: you can supply a valid <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatasqlclientsqlconnectionclasstopic.htm"">SqlConnection</a> object</div>")
                Response.WriteLine("						" & Tabs & "Dim sqlConnection As New SqlConnection(ConnectionString)<br>")
                Response.WriteLine("						" & Tabs & "sqlConnection.Open()<br>")
                Response.WriteLine("						<br>")
                Response.WriteLine("						" & Tabs & "Param.SetUpConnection(sqlConnection)<br>")
                Response.WriteLine("						<br>")
                Response.WriteLine("						<div class=""FixedComment"">" & Tabs & "' Third case: you can supply a valid <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlTransactionClassTopic.htm"">SqlTransaction</a> object</div>")
                Response.WriteLine("						" & Tabs & "Dim sqlConnection As New SqlConnection(ConnectionString)<br>")
                Response.WriteLine("						" & Tabs & "sqlConnection.Open()<br>")
                Response.WriteLine("						<br>")
                Response.WriteLine("						" & Tabs & "Dim sqlTransaction As SqlTransaction = sqlConnection.BeginTransaction()<br>")
                Response.WriteLine("						<br>")
                Response.WriteLine("						" & Tabs & "Param.SetUpConnection(sqlTransaction)<br>")
                ' The closing note is split across two HTML lines inside one FixedComment div,
                ' like the C# version.
                Response.WriteLine("						<div class=""FixedComment"">" & Tabs & "' Note: you can call sqlTransaction.Commit()<br>")
                Response.WriteLine("						" & Tabs & "' or sqlTransaction.Rollback() after the call.</div>")
        End Select

    End Sub

#End Region

End Class
