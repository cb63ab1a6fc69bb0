Imports System.Windows.Forms
Imports Olymars.SqlDbScan
Imports BuiltInGroupsExtension

Partial Public Class Group7
    ''' <summary>
    ''' Writes the Visual Basic .NET help page for one stored procedure: imports, parameter setup,
    ''' then the execution samples. Data-returning procedures get DataSet and SqlDataReader samples,
    ''' and XML-returning ones also get string and XmlReader samples. All text goes to Response.
    ''' </summary>
    Public Sub StoredProcedureVB(ByVal StoredProcedure As StoredProcedure)

        ' Every step below, including the MustBeIgnored test and the calls into CommonClass and
        ' the page helpers, runs inside this Try. Any exception raised while the page is being
        ' built therefore ends in the banner written by the Catch block at the end of the method,
        ' rather than leaving the method with nothing reported.
        Try

            ' Ignored procedures produce no output at all, not even the page header or footer.
            If StoredProcedure.MustBeIgnored Then
                ' Exit Sub leaves the Try block normally, so the Catch block is never reached for
                ' an ignored procedure. Such a procedure therefore never produces the exception
                ' banner or the design-mode message box either; the output stream for it is simply
                ' left untouched.
                Exit Sub
            End If

            ' This check runs before anything is written. A procedure in an error state therefore
            ' produces only the exception banner from the Catch block, never a partial page.
            If Not(CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure)) Then
                ' The message names the procedure and its error statement, for example "The [X]
                ' stored procedure is in an error state (Y)."
                Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            ' Declared without an initializer, so it starts at its type's default value of zero.
            ' The zero test in the parameter loop depends on this starting value whenever
            ' FindRelatedTable leaves the variable as it found it.
            Dim relatedSqlObjectType As CommonClass.SqlObjectType
            Dim databaseName As String = CommonClass.GetProperName(Application.Database, True)
            ' storedProcedureName is computed once with GetProperName and the True flag, and is
            ' used later as the DataSet table name in the ListBox binding sample. The other sample
            ' lines that need the class name recompute the same GetProperName expression inline. A
            ' change to how the procedure name is formatted must therefore be made both here and
            ' in each of those inline calls, or the table name and the class name in the page will
            ' disagree.
            Dim storedProcedureName As String = CommonClass.GetProperName(StoredProcedure.Name, True)
            Dim oneTab As String = "  "
            ' relatedSqlObjectType is only ever assigned through this call. If it comes back as 0,
            ' the loop below writes no parameter samples at all, and the page goes straight from
            ' the time-out sample to the last step.
            Dim relatedTable As Table = CommonClass.FindRelatedTable(Application, StoredProcedure, relatedSqlObjectType)

            '*******************************
            ' INTRODUCTION
            '*******************************

            HTMLHeader(StoredProcedure.Name, "Calling this stored procedure using Visual Basic .NET", "../")

            ' The leading vbTab characters only indent the HTML source. They do not change how the
            ' page renders.
            Response.WriteLine(vbTab & vbTab & "<div class=""MainTitle"">")
            ' The Overview title div is closed before the blockquote opens. The heading therefore
            ' sits outside the indented block, while the introduction text and the Imports sample
            ' that follow are rendered inside it.
            Response.WriteLine(vbTab & vbTab & vbTab & "Overview")
            Response.WriteLine(vbTab & vbTab & "</div>")
            ' This blockquote stays open across the call to StoredProcedureCodeIntroduction and
            ' the whole Imports Code block. It is closed only after the closing Code div, so
            ' everything written between the two calls renders indented under the Overview
            ' heading.
            Response.WriteLine(vbTab & vbTab & "<blockquote>")

            ' The shared introduction is written between the opening blockquote and the Code block
            ' that holds the Imports lines.
            StoredProcedureCodeIntroduction(StoredProcedure, "Visual Basic .NET")

            ' The Code div holds the Imports lines a reader copies to the top of a Visual Basic
            ' source file. Each line ends in <br> because HTML treats a plain line break as a
            ' space, and without the tag the browser would run all the Imports statements together
            ' on one line.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")
            ' This import is written for every page, whatever the procedure returns. It is emitted
            ' before the namespace lookups, so it always appears first in the list.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Imports System.Data.SqlClient<br>")
            ' The same namespace setting is read for the plain import and for the Params and SPs
            ' aliases. The samples below rely on the "Params." and "SPs." prefixes, so the alias
            ' names must match.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Imports " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & "<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Imports Params = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Parameters<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Imports SPs = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".StoredProcedures<br>")
            ' The "Fields" alias is imported only when StoredProcedure.ReturnsData is True. Every
            ' later sample line that writes "Fields." is guarded by the same test, so the
            ' generated sample never uses the alias without importing it. Keep these conditions
            ' identical.
            If StoredProcedure.ReturnsData Then
                ' GetDataClassStoredProcedureName, called with False, supplies the class name that
                ' sits under the SPs alias. The Fields alias then points at the Fields type of
                ' Resultset1. The field samples further down read names from
                ' StoredProcedure.Resultsets(0), so both describe the first result set and must
                ' keep referring to the same one.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Imports Fields = SPs." & CommonClass.GetDataClassStoredProcedureName(Application, Source, StoredProcedure, False) & ".Resultset1.Fields<br>")
            End If
            ' This closes the Imports Code div only. The Overview blockquote is closed on the next
            ' line, so the two closing tags must stay in this order to keep the HTML properly
            ' nested.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</blockquote>")

            '*******************************
            ' STEP 3
            '*******************************

            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<div class=""MainTitle"">")
            ' Everything from this heading to the closing blockquote written after the parameter
            ' loop belongs to this section. That covers the Param constructor, the connection
            ' sample, the time-out sample and one block for each settable parameter.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "Third Step:")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<blockquote>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""MainBody"">")
            ' The doubled quotation marks in the Visual Basic literal write real quotation marks
            ' around the word Parameter in the page text.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "We are going now to initialize the ""Parameter"" class:")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

            ' The page alternates Comment divs with Code divs. Every line inside a Comment div
            ' starts with an apostrophe, so text copied from it stays a Visual Basic comment when
            ' pasted. The <br> at the end of each line keeps the comment lines apart when the
            ' browser renders them.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Let's instanciate the correct parameter object for this stored<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' procedure.<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' By using True in the constructor, we indicate to the class<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' that if we do NOT supply values for some of the stored procedure<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' parameters, it means that it should use the stored procedure<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' parameters default values instead.")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")
            ' The "(True)" written here must stay in step with the explanation above and with the
            ' "useDefaultValue" text in each parameter block. All three describe the same
            ' constructor argument.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim Param As New Params." & CommonClass.GetProperName(StoredProcedure.Name, True) & "(True)")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
            ' The named anchor marks the start of the connection explanation. A link that ends in
            ' the fragment #Connection can then jump straight to this part of the page.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<a name=""Connection""></a>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Let's define on which server and database we want to<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' execute this stored procedure.<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' A helper function is available to you if you need to build<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' a valid connection string.<br>")
            ' These lines only describe the order in which a blank connection string is resolved
            ' by the generated class: the configuration file first, then the registry. This method
            ' writes the description as text and does not look at either source itself.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' If a blank connection string is supplied, the class will search for:<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' &nbsp;&nbsp;First an entry in the configuration file:<br>")
            ' The configuration snippet uses HTML entities so it shows as text instead of being
            ' parsed as markup.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' &nbsp;&nbsp;&nbsp;&nbsp;&lt;configuration&gt;<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;appSettings&gt;<br>")
            ' The raw Application.Database value is inserted here and in the registry key below,
            ' not the databaseName form computed above.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;add key=""" & Application.Database & " ConnectionString"" value=""..."" /&gt;<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;/appSettings&gt;<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' &nbsp;&nbsp;&nbsp;&nbsp;&lt;/configuration&gt;<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' &nbsp;&nbsp;Then the following registry entry:<br>")
            ' The registry path ends with the raw database name. For a database called Sales the
            ' page would show HKEY_LOCAL_MACHINE\SOFTWARE\ConnectionStrings\Sales. Visual Basic
            ' string literals have no escape sequences, so the backslashes are written exactly as
            ' typed and need no doubling.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' &nbsp;&nbsp;&nbsp;&nbsp;-Key: HKEY_LOCAL_MACHINE\SOFTWARE\ConnectionStrings\" & Application.Database & "<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' &nbsp;&nbsp;&nbsp;&nbsp;-String Value: ConnectionString")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' <br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' To see the documentation on how to build this connection string,<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a><br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' You can also supply a valid SqlConnection or<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' a valid SqlTransaction object.")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")
            ' GetParamConnectionStringCode writes the connection-string sample lines inside this
            ' Code block.
            GetParamConnectionStringCode("VB")
            ' This closes the Code div that GetParamConnectionStringCode wrote into. The helper
            ' must therefore add only lines of content and leave the surrounding div for this
            ' method to open and close.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
            ' The 15-second figure in this text and the 60 written in the sample on the next lines
            ' are both fixed strings. Neither value is read from the procedure metadata, so
            ' changing one does not change the other.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' You can specify a command time-out. The default value is 15 seconds.")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")
            ' The sample sets the time-out to 60 regardless of the procedure being documented.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Param.CommandTimeOut = 60")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' We can now set some or all the stored procedure parameters.<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' If a parameter is not set, it will be consider as Null when<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' supplied to the stored procedure.")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
            ' After this line the section continues with one block for each kept parameter, or
            ' goes straight to its closing tag when the loop keeps none.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

            ' par is declared once and reused as the loop variable of every parameter loop in the
            ' method. Each For Each overwrites it, so no value carries meaning from one loop to
            ' the next.
            Dim par As Parameter
            ' fld is used only by the field loop in the SqlDataReader sample.
            Dim fld As Field
            ' comment holds the single column note chosen for the current parameter. It is cleared
            ' at the start of each pass of the parameter loop and written out once inside that
            ' parameter's block.
            Dim comment As String
            Dim identifierName As String

            ' Each kept parameter gets one comment-only block: its expected types, an InputOutput
            ' warning where it applies, an optional column note, the Null value to use and a
            ' commented assignment.
            For Each par In StoredProcedure.Parameters
                ' Three kinds of parameter get no sample block: all parameters when no related
                ' object was found, the parameter named "@ReturnXML", and the return value,
                ' which can't be set.
                If (relatedSqlObjectType <> 0) And (par.Name <> "@ReturnXML") And (par.Direction <> ParameterDirection.ReturnValue) Then
                    ' Clearing comment on every pass keeps a note found for the previous parameter
                    ' from appearing in the next parameter's block. Without this reset, a
                    ' parameter with no matching column would repeat whatever note came before it.
                    comment = ""
                    ' Column notes are looked up only for tables and views. For any other related
                    ' object type, comment stays empty and the block shows no note.
                    If (relatedSqlObjectType = CommonClass.SqlObjectType.SpInsert) Or (relatedSqlObjectType = CommonClass.SqlObjectType.SpInsert) Then
                        ' relatedTable is the object FindRelatedTable returned. Its columns are
                        ' walked in the order the collection yields them, and the first column
                        ' whose name matches the current parameter decides the note.
                        For Each col As Column In relatedTable.Columns
                            ' A column is matched to a parameter when "@" plus its GetSPProperName
                            ' form equals the parameter name exactly. Only the first matching
                            ' column is examined, because every path inside this If ends in Exit
                            ' For, including the path that writes no note.
                            If "@" & CommonClass.GetSPProperName(col.Name) = par.Name Then
                                ' The order of these checks decides which single note is shown. An
                                ' identity column gets the generated-value note even if it
                                ' disallows nulls. A non-null uniqueidentifier primary key gets
                                ' the generated-value note, not "MANDATORY". Only the remaining
                                ' non-null columns are marked mandatory.
                                If col.IsIdentity Then
                                    comment = "' If you don't supply a [int] value, a new one will be generated for you."
                                    Exit For
                                End If
                                ' This is an exact text comparison that includes the square
                                ' brackets. A type reported without brackets will not match and
                                ' will fall through to the null check.
                                If (col.SqlType = "[uniqueidentifier]") And col.IsPrimaryKey Then
                                    ' The note is written as two page lines. The <br> between them
                                    ' lets the second line start with its own apostrophe, so both
                                    ' lines still read as Visual Basic comments when copied.
                                    comment = "' If you don't supply a [uniqueidentifier] value, a new one<br>" & "' will be generated for you."
                                    Exit For
                                End If
                                If Not(col.AllowsNull) Then
                                    ' This note is reached only when the column is neither an
                                    ' identity column nor a uniqueidentifier primary key, and it
                                    ' does not allow nulls.
                                    comment = "' This parameter is MANDATORY."
                                    Exit For
                                End If
                                Exit For
                            End If
                        Next
                    End If
                    ' Substring(1) drops the leading "@". It throws if the parameter name is
                    ' empty, and the Catch below then reports the error.
                    identifierName = CommonClass.GetProperName(par.Name.Substring(1), False)
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' TODO: Supply your own value here. Type must be:<br>")
                    ' Both the SqlTypes and the CLR type names are listed, because either may be
                    ' assigned in the sample.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' either " & par.DotNetType.FullSqlTypesEquivalent & "<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'     or " & par.DotNetType.FullCommonTypeSystemEquivalent & "<br>")
                    ' Only InputOutput parameters get the warning that their value may change
                    ' after the call.
                    If par.Direction = ParameterDirection.InputOutput Then
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Be aware that this parameter is Input/Output and may have<br>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' a different value after the call.<br>")
                    End If
                    ' When no column note applies, comment is empty, so this writes an indented
                    ' blank line and the block continues on the next line.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & comment)
                    ' This writes a line break followed by an apostrophe-only line. The column
                    ' note, or the empty line that replaces it, is therefore separated from the
                    ' Null advice by a blank comment line in the page.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>" & "'<br>")
                    ' sqlNullValue is declared inside the loop body. Each parameter starts with it
                    ' unassigned, and exactly one of the two branches below sets it before it is
                    ' written out.
                    Dim sqlNullValue As String
                    ' A parameter whose CLR type is System.Object has no SqlTypes Null member, so
                    ' the sample shows Nothing. For any other type the text is the SqlTypes name
                    ' plus ".Null". For example, "System.Data.SqlTypes.SqlInt32" becomes
                    ' "System.Data.SqlTypes.SqlInt32.Null".
                    If par.DotNetType.FullCommonTypeSystemEquivalent = "System.Object" Then
                        ' Nothing is the Visual Basic keyword for a null reference, and it is the
                        ' only value the sample can show for an Object-typed parameter.
                        sqlNullValue = "Nothing"
                    Else
                        sqlNullValue = par.DotNetType.FullSqlTypesEquivalent & ".Null"
                    End If
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' If you want to supply the SQL Server Null value, please use:<br>")
                    ' The Null value is written as a comment line rather than as code, so a pasted
                    ' sample never assigns Null unless the reader copies it in on purpose.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' " & sqlNullValue & "<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' If instead, you want to use the stored procedure parameter<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' default value (if present) and because we have instanciated<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' this class using True for the 'useDefaultValue' parameter in the<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' constructor, all you have to do is NOT TO ASSIGN this parameter<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' value.<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'<br>")
                    ' The assignment is written as a commented-out line, so a pasted sample still
                    ' compiles before the user supplies a value.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Param." & CommonClass.GetParameterName(par) & " = ...")
                    ' This closes the Comment div for the current parameter. The <br> written on
                    ' the next line separates it from the following parameter's block.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                End If
            Next

            ' This closes the Third Step blockquote after the last parameter block. When the loop
            ' kept no parameters, the section ends right after the introductory comment about
            ' setting parameters.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</blockquote>")

            '*******************************
            ' LAST STEP
            '*******************************

            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<div class=""MainTitle"">")
            ' The Last Step heading is written for every procedure that reaches this point. What
            ' follows it depends on the StoredProcedureReturnsData test just below.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "Last Step:")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<blockquote>")

            ' Two different tests are used here. This branch is chosen by
            ' CommonClass.StoredProcedureReturnsData, but the Fields alias and the field lists
            ' below depend on StoredProcedure.ReturnsData. Inside this branch ReturnsData can
            ' still be False, which is why the DataSet and SqlDataReader samples fall back to
            ' "..." placeholders.
            If Not(CommonClass.StoredProcedureReturnsData(StoredProcedure)) Then

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""MainBody"">")
                ' HTML renders the line break between these two calls as a space, so the page
                ' shows them as a single sentence.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Now let's execute the stored procedure itself")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "and retrieve back the ReturnValue/Output parameters:")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Let's now instanciate the corresponding stored procedure object.<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                ' The <b> tags here are real markup. They render the word False in bold inside the
                ' comment div, while the apostrophes keep the copied text a comment.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' <b>False</b> means that we do not want the Execute method to throw any<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' exception but instead we want to get a boolean return status.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")
                ' The "(False)" constructor argument matches the explanation just above it. The
                ' sample then tests the Boolean returned by Execute instead of catching an
                ' exception. The same pairing is repeated in every result-type section below.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim SP As New SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & "(False)")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' We can now execute the stored procedure.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")
                ' This line opens the sample's If block. Its Else and End If lines are written
                ' only after the read-back loop, around the VBErrorHandling call.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "If SP.Execute(Param) Then<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                ' FixedComment divs are nested inside the Code div, so these comment lines sit
                ' within the code sample itself. The four &nbsp; entities indent them one level
                ' under the If line.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' We can now retrieve the RETURN_VALUE<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' and all the Input/Output parameters.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")

                ' Only ReturnValue and InputOutput parameters get an IsNull check and a read-back
                ' line. Input parameters and parameters with any other direction are passed over
                ' without output.
                For Each par In StoredProcedure.Parameters
                    identifierName = CommonClass.GetProperName(par.Name.Substring(1), False)
                    Select Case par.Direction
                        Case ParameterDirection.ReturnValue, ParameterDirection.InputOutput
                            ' The IsNull test comes first, so the sample only reads Value when the
                            ' parameter did not come back as SQL Null.
                            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                               vbTab & _
                                               "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                               "If Not(Param." & CommonClass.GetParameterName(par) & ".IsNull) Then<br>")
                            ' The "... =" text is a placeholder for the reader to replace with a
                            ' destination variable. The eight &nbsp; entities indent it one level
                            ' deeper than the If line above it.
                            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                               vbTab & _
                                               "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                               "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                               "... = " & "Param." & CommonClass.GetParameterName(par) & ".Value<br>")
                            ' End If is indented by four &nbsp; entities to line up with its If.
                            ' The empty <br> line on the next call separates one parameter's
                            ' read-back from the next.
                            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;" & "End If<br>")
                            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                    End Select
                Next

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                ' This Else belongs to the If SP.Execute(Param) line written before the loop.
                ' Output from VBErrorHandling is written between it and the End If below.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Else")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                ' VBErrorHandling writes the body of the sample's Else branch. It must be called
                ' between the "Else" and "End If" lines written around it, so that the sample's If
                ' block stays balanced.
                VBErrorHandling()
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "End If<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Now, we can dispose our objects.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                ' In each sample on this page Param is disposed first and SP second. The order
                ' only matters as text in the sample and is not checked here.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Param.Dispose()<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SP.Dispose()<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")

            Else

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""MainBody"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Now let's execute the stored procedure itself")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "and retrieve back the ReturnValue/Output parameters.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""MainBody"">")
                ' This sentence is written for every procedure that reaches this branch. The
                ' DataSet and SqlDataReader sections below are also written for each of them
                ' without a further test.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Since this stored procedure returns data, you are able to get this data")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "in a <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatadatasetclasstopic.htm"">DataSet</a> or in a <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatasqlclientsqldatareaderclasstopic.htm"">SqlDataReader</a>.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                ' This sentence and the two XML sections further down use the same
                ' StoredProcedureReturnsXML test. A page that mentions XML therefore always also
                ' shows how to read it.
                If CommonClass.StoredProcedureReturnsXML(StoredProcedure) Then
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""MainBody"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Since this stored procedure is able to retrieve also some XML, you are able to get this XML")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "in a string or an <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemXmlXmlReaderClassTopic.htm"">XmlReader</a>.")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                End If

                '******************
                ' DATASET
                '******************

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""MainTitle"">")
                ' Each section in this branch opens with its own MainTitle and blockquote,
                ' declares its own SP and disposes it at its end. Every sample can therefore be
                ' copied on its own.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Getting back a DataSet:")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<blockquote>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""MainBody"">")
                ' The ListBox name given here must match the listBox1 identifier used in the
                ' binding lines further down in this sample.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Drop a ListBox on your Windows form and name it <b>listBox1</b>:")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Let's now instanciate the corresponding stored procedure object.<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' <b>False</b> means that we do not want the Execute method to throw any<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' exception but instead we want to get a boolean return status.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")
                ' Each section declares a variable named SP again. The samples are meant as
                ' alternatives, so two of them pasted into one method would clash on the duplicate
                ' declaration.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim SP As New SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & "(False)")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' We can now execute the stored procedure and get back<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' a populated DataSet.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")
                ' dataSet is declared without New. The sample passes this variable to Execute and
                ' then reads its Tables collection, so it expects Execute to supply the DataSet
                ' through the second argument.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim dataSet As System.Data.DataSet<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "If SP.Execute(Param, dataSet) Then<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' We can now retrieve the RETURN_VALUE<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' and all the Input/Output parameters.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")

                ' This loop writes the same lines as the read-back loop in the no-data branch. A
                ' change to the read-back pattern must be repeated in each copy of the loop in
                ' this method, or the samples will drift apart.
                For Each par In StoredProcedure.Parameters
                    identifierName = CommonClass.GetProperName(par.Name.Substring(1), False)
                    Select Case par.Direction
                        Case ParameterDirection.ReturnValue, ParameterDirection.InputOutput
                            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                               "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                               "If Not(Param." & CommonClass.GetParameterName(par) & ".IsNull) Then<br>")
                            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                               "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                               "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                               "... = " & "Param." & CommonClass.GetParameterName(par) & ".Value<br>")
                            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;" & "End If<br>")
                            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                    End Select
                Next

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' Next, for example, we can do some DataBinding with a ListBox.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                ' BeginUpdate and EndUpdate bracket the three binding assignments. The ListBox
                ' then redraws once, after DataSource, DisplayMember and ValueMember have all been
                ' set.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;listBox1.BeginUpdate()<br>")
                ' The sample reads the DataSet table by the GetProperName form of the procedure
                ' name, with True, not by the raw procedure name.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;listBox1.DataSource = dataSet.Tables(""" & storedProcedureName & """).DefaultView<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                ' When the first result set is known, the sample uses the generated Fields
                ' helpers. Otherwise the user must fill in the column names.
                If StoredProcedure.ReturnsData Then
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' Note that you have access to some helper functions<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' to retrieve some return fields name.")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    ' This takes the name of the first field of the first result set and uses it
                    ' for both DisplayMember and ValueMember. It relies on ReturnsData meaning
                    ' that Resultsets(0) exists with at least one field; otherwise indexing throws
                    ' and the Catch below handles it.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;listBox1.DisplayMember = Fields." & CommonClass.GetProperName(StoredProcedure.Resultsets(0).Fields(0).Name, True) & ".ColumnName<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;listBox1.ValueMember = Fields." & CommonClass.GetProperName(StoredProcedure.Resultsets(0).Fields(0).Name, True) & ".ColumnName<br>")
                Else
                    ' The doubled quotation marks write "..." as a quoted string in the sample.
                    ' The reader replaces the dots with a column name.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;listBox1.DisplayMember = ""...""<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;listBox1.ValueMember = ""...""<br>")
                End If
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                   "<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                   "&nbsp;&nbsp;&nbsp;&nbsp;listBox1.EndUpdate()<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                   "<br>")
                ' This Else closes the success part of the If SP.Execute(Param, dataSet) line. The
                ' binding code above it runs in the sample only when Execute returns True.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Else<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                ' The same helper fills the Else branch of every sample in this method. A change
                ' to it alters the error-handling code in all of them at once.
                VBErrorHandling()

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "End If<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Now, we can dispose our objects.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Param.Dispose()<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SP.Dispose()<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                ' This closes the DataSet blockquote. The <br> on the next line separates it from
                ' the SqlDataReader heading.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</blockquote>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                '*****************************
                ' SqlDataReader
                '*****************************

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""MainTitle"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Getting back a SqlDataReader:")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<blockquote>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Let's now instanciate the corresponding stored procedure object.<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' <b>False</b> means that we do not want the Execute method to throw any<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' exception but instead we want to get a boolean return status.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim SP As New SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & "(False)")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' We can now execute the stored procedure and get back<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' a SqlDataReader.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")
                ' The reader variable is declared with its fully qualified type name. This line of
                ' the sample therefore does not depend on the SqlClient import written at the top
                ' of the page.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim sqlDataReader As System.Data.SqlClient.SqlDataReader<br>")
                ' As with the DataSet sample, the variable is passed to Execute unassigned and
                ' used afterwards, so the sample expects Execute to hand back the reader through
                ' this argument.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "If SP.Execute(Param, sqlDataReader) Then<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                ' The SqlDataReader section has no return-value loop. The sample reads output
                ' values only after the reader is closed, as the text written here states.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' Because we are using a SqlDataReader, we cannot retrieve<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' the RETURN_VALUE or any output parameters until we<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' close this SqlDataReader.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' We can now iterate on each record of the SqlDataReader")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedCode"">")
                ' The "Do While" written here and the "Loop" written after the field lines enclose
                ' the per-field GetValue lines. Moving either one breaks the loop in the sample.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;Do While sqlDataReader.Read()<br>")
                ' This line contains only indentation. It leaves a visual gap under the Do While
                ' line before the nested helper comment begins.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;' Note that you have access to some helper functions<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;' to retrieve some return fields index.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                If StoredProcedure.ReturnsData Then
                    ' One GetValue line is written per field of the first result set only. Each
                    ' line uses that field's ColumnIndex helper, not a literal number.
                    For Each fld In StoredProcedure.Resultsets(0).Fields
                        ' With a first result set of three fields, three GetValue lines are
                        ' written, each followed by an empty <br> line. Every line uses the
                        ' GetProperName form of its field name behind the Fields alias.
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                           "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                           "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                           "... = sqlDataReader.GetValue(" & _
                                           "Fields." & CommonClass.GetProperName(fld.Name, True) & _
                                           ".ColumnIndex)<br>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                    Next
                Else
                    ' The angle brackets are written as HTML entities so the placeholder shows as
                    ' literal text in the page rather than being parsed as a tag.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                       "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                       "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                       "... = sqlDataReader.GetValue(" & _
                                       "&lt;Your index column&gt;)<br>")
                End If

                ' Console.WriteLine() is written once, after the GetValue lines, so in the sample
                ' it ends the output for each row inside the loop.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                   "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                   "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                   "Console.WriteLine()<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                   "&nbsp;&nbsp;&nbsp;&nbsp;<br>")

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                   "&nbsp;&nbsp;&nbsp;&nbsp;Loop<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                   "<br>")

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' We MUST close our SqlDataReader to free the database connection.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                ' Close is written after Loop and before Else, inside the success branch. In the
                ' sample the reader is therefore closed only on the path where Execute returned
                ' True and a reader was obtained.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;sqlDataReader.Close()<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                   "<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Else<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                ' Here VBErrorHandling fills the Else branch of the SqlDataReader sample, between
                ' the Else and End If lines written around the call.
                VBErrorHandling()

                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "End If<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Now, we can close the connection.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                ' Only the SqlDataReader and XmlReader samples close SP.Connection explicitly. The
                ' DataSet, string and no-data samples only dispose Param and SP.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SP.Connection.Close()<br>")
                ' Close is written before Dispose for the same SP.Connection. Both lines come
                ' after End If, so in the sample they run whether Execute succeeded or not.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SP.Connection.Dispose()<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Now, we can dispose our objects.")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Param.Dispose()<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SP.Dispose()<br>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                ' This closes the SqlDataReader blockquote. The XML sections that follow are
                ' written only when StoredProcedureReturnsXML is True.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</blockquote>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                '*******************************
                ' String (XML)
                '*******************************

                If CommonClass.StoredProcedureReturnsXML(StoredProcedure) Then
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""MainTitle"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Getting back a string (XML):")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<blockquote>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Let's now instanciate the corresponding stored procedure object.<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' <b>False</b> means that we do not want the Execute method to throw any<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' exception but instead we want to get a boolean return status.")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")
                    ' The string sample uses the same SP construction with False, so its success
                    ' test also relies on the Boolean result of Execute rather than on an
                    ' exception.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim SP As New SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & "(False)")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' We can now execute the stored procedure and get back<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' some XML content in a string.")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")
                    ' The XML string sample starts the variable as an empty string before passing
                    ' it to Execute.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim XMLContent As String = """"<br>")
                    ' XMLContent is passed to Execute and printed afterwards, so the sample
                    ' expects Execute to place the XML text in this variable.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "If SP.Execute(Param, XMLContent) Then<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' We can now retrieve the RETURN_VALUE<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' and all the Input/Output parameters.")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")

                    ' This is another copy of the read-back loop, placed right after the XML
                    ' Execute line. The string sample reads the output values immediately, unlike
                    ' the two reader samples, which must close their reader first.
                    For Each par In StoredProcedure.Parameters
                        identifierName = CommonClass.GetProperName(par.Name.Substring(1), False)
                        Select Case par.Direction
                            Case ParameterDirection.ReturnValue, ParameterDirection.InputOutput
                                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                                   "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                                   "If Not(Param." & CommonClass.GetParameterName(par) & ".IsNull) Then<br>")
                                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                                                   "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                                   "&nbsp;&nbsp;&nbsp;&nbsp;" & _
                                                   "... = " & "Param." & CommonClass.GetParameterName(par) & ".Value<br>")
                                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "End If<br>")
                                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                        End Select
                    Next

                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' We can now display the XML<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    ' The XML string is printed only inside the success branch, after the output
                    ' parameters have been read back.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(XMLContent)<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Else<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                    ' Here VBErrorHandling fills the Else branch of the XML string sample.
                    VBErrorHandling()

                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "End If<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Now, we can dispose our objects.")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Param.Dispose()<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SP.Dispose()<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    ' This closes the XML string blockquote. The XmlReader section that follows
                    ' sits inside the same StoredProcedureReturnsXML test.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</blockquote>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                    '*******************************
                    ' XmlReader
                    '*******************************

                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""MainTitle"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Getting back a XmlReader:")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<blockquote>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Let's now instanciate the corresponding stored procedure object.<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' <b>False</b> means that we do not want the Execute method to throw any<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' exception but instead we want to get a boolean return status.")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim SP As New SPs." & CommonClass.GetProperName(StoredProcedure.Name, True) & "(False)")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Comment"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' We can now execute the stored procedure and get back<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' a XmlReader.")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")
                    ' Declaring the reader as System.Xml.XmlReader with its full name means the
                    ' sample needs no Imports System.Xml line among the imports written at the top
                    ' of the page.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim xmlReader As System.Xml.XmlReader<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "If SP.Execute(Param, xmlReader) Then<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                    ' As in the SqlDataReader section, no return-value loop is written here.
                    ' Output values are read only after the XmlReader is closed.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' Because we are using an XmlReader, we cannot retrieve<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' the RETURN_VALUE or any output parameters until we<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' close this XmlReader.")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' We can now play with the XmlReader.")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    ' MoveToContent moves past the XML declaration and leading whitespace.
                    ' ReadOuterXml returns an empty string when the reader is not on an element or
                    ' attribute, so it needs this positioning first.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;" & "xmlReader.MoveToContent()<br>")
                    ' ReadOuterXml returns the current element with all its children as one string
                    ' and moves the reader past it. Only that one element is printed by this
                    ' sample line.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(xmlReader.ReadOuterXml())<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' We MUST close our XmlReader to free the database connection.")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    ' Close is written inside the success branch, after the XML has been read and
                    ' before Else. This mirrors the placement used for sqlDataReader.Close in the
                    ' reader sample.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;xmlReader.Close()<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Else<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

                    ' Here VBErrorHandling fills the Else branch of the XmlReader sample.
                    VBErrorHandling()

                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "End If<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Now, we can close the connection.")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SP.Connection.Close()<br>")
                    ' As in the SqlDataReader sample, the connection is closed and then disposed
                    ' after End If. This section and the SqlDataReader one are the only samples
                    ' that touch SP.Connection directly.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SP.Connection.Dispose()<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Now, we can dispose our objects.")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Param.Dispose()<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SP.Dispose()<br>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                    ' This closes the XmlReader blockquote opened under its heading.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</blockquote>")

                End If
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</blockquote>")
            End If


            ' This closes the "Last Step" blockquote opened before the branch on returned data.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</blockquote>")
            Response.WriteLine(vbTab & vbTab & "</blockquote>")

            ' The footer is written only when the whole page succeeds. A thrown exception skips it
            ' and goes to the Catch block.
            HTMLFooter()

        Catch ex As Exception
            ' The exception text is written into the same output as the page. Any HTML written
            ' before the failure stays in place, followed by this banner.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            ' ex.Message gives the short reason for the failure. For a procedure that fails the
            ' IsStoredProcedureOK check, this is the error-state text built by String.Format at
            ' the top of the method.
            Response.WriteLine(ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            ' ex.ToString adds the exception type, the stack trace and any inner exceptions to the
            ' message, so the second part of the banner carries the full detail.
            Response.WriteLine(ex.ToString())

            ' In design mode the error is shown in a message box and is not rethrown, so the
            ' caller sees the method finish normally. Outside design mode it propagates once the
            ' banner has been written.
            If Source.DesignMode Then
                ' MessageBox.Show is modal and blocks until the user clicks OK. This call and its
                ' two enum arguments are the only uses of the System.Windows.Forms import in the
                ' file.
                MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' The exception leaves the method only after the banner has already been written
                ' to Response. The caller therefore receives both the partial page and the
                ' exception.
                Throw ex
            End If
        End Try

    End Sub
End Class
