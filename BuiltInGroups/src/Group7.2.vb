Imports Olymars.SqlDbScan
Imports Olymars.Executor
Imports BuiltInGroupsExtension

Partial Public Class Group7

    ''' <summary>
    ''' Writes one HTML help page for the parameter class generated for the given stored procedure,
    ''' in this order: overview, member list, the two constructors, the properties and the methods.
    ''' Each parameter whose direction is not Input gets its own property section and its own
    ''' _UseDefaultValue method section. All text goes to Response, and failures are reported there
    ''' as well.
    ''' </summary>
    Public Sub StoredProcedureParameterMembers(ByVal storedProcedure As StoredProcedure)

        ' The Try covers the whole body, so the exception raised on purpose for an error-state
        ' procedure is handled by the same Catch as any other failure.
        Try

            ' Ignored procedures return before anything is written, so their output is empty: no
            ' header, no footer and no error block.
            If storedProcedure.MustBeIgnored = True Then
                Exit Sub
            End If

            ' Throwing here, instead of simply returning, sends the error-state message through
            ' the Catch below. That puts it in the output and, outside design mode, still passes
            ' it on to the caller. The check runs before HTMLHeader, so a procedure in error
            ' produces only the error block and no page markup.
            If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, storedProcedure) Then
                ' {0} takes the procedure name and {1} its error statement. That text becomes the
                ' message written in the error block.
                Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", storedProcedure.Name, storedProcedure.ErrorStatement))
            End If

            Dim dbName As String = CommonClass.GetProperName(Me.Application.Database, True)
            Dim procedureName As String = CommonClass.GetProperName(storedProcedure.Name, True)
            Dim tabbing As String = "  "

            ' Declared without a value, so it holds its enum's zero value until the
            ' FindRelatedTable call below, which receives it as its third argument, assigns it.
            ' Nothing else in this method writes to it before the Select Case reads it.
            Dim relatedType As CommonClass.SqlObjectType
            ' The Select Case below reads relatedType after this call. It reads relatedTable.Name
            ' only for the Insert, Update, Delete and ItemSelect types; for None and the two
            ' user-defined types the table is never touched. So the table only has to be set for
            ' the table-linked types.
            Dim relatedTable As [Table] = CommonClass.FindRelatedTable(Me.Application, storedProcedure, relatedType)

            ' The True form appears only in the prose of the constructor sections. The False form
            ' names the page title and the C# constructor.
            Dim dataParameterName As String = CommonClass.GetDataClassParameterName(Me.Application, Me.Source, storedProcedure, True)
            ' This form is used three times: as the page title passed to HTMLHeader and as the
            ' class name in each of the two C# constructor signatures. All three therefore always
            ' show the same text, while the prose paragraphs use the other form.
            Dim dataParameterLocalName As String = CommonClass.GetDataClassParameterName(Me.Application, Me.Source, storedProcedure, False)
            ' ns qualifies IParameter, ConnectionType and ErrorSource throughout the page, so the
            ' types are named under whatever namespace this setting yields.
            Dim ns As String = CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName")
            ' Declared once and reassigned inside each of the three parameter loops before use, so
            ' no value carries over from one parameter to the next.
            Dim parameterName As String
            ' Like parameterName, this is assigned only inside the parameter loops. It holds the
            ' current parameter's type string, which the property loop writes into both signatures
            ' of each property section.
            Dim nullableParameterName As String

            ' The "../" passed here matches the ../Tables and ../Data_Classes links below. Those
            ' links assume the page lies one folder under the help root.
            HTMLHeader(dataParameterLocalName, "Members overview", "../")

            '-------------------------------
            ' MAIN PART
            '-------------------------------

            'Write Overview
            Response.WriteLine("		<div class=""MainTitle"">")
            ' Each top-level part opens with a MainTitle div, then a blockquote holding a MainBody
            ' div. Here the blockquote and div stay open across the fixed text, the Select Case
            ' and the two sample links. They are closed only after the Visual Basic sample link,
            ' so everything the Select Case writes sits inside the overview body.
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")

            ' Sibling pages are named from the raw procedure name, all in the same folder as this
            ' page. A procedure p gives p_Sp_Members.htm, p.htm, p_Overview.htm, p_CS.htm and
            ' p_VB.htm. Doubled quotes are the Visual Basic escape for a literal quote, and they
            ' close each href value.
            Response.WriteLine("			This class must be used in conjunction with the [<a href=""" & storedProcedure.Name & "_Sp_Members.htm"">" & CommonClass.GetDataClassStoredProcedureName(Me.Application, Me.Source, storedProcedure, True) & "</a>] class.")
            ' The line before shows the class name from GetDataClassStoredProcedureName. This line
            ' instead uses the raw procedure name both in the href and as the link text. A
            ' procedure named GetOrders shows [GetOrders] and links to GetOrders.htm in the same
            ' folder.
            Response.WriteLine("			These classes allow you to execute the [<a href=""" & storedProcedure.Name & ".htm"">" & storedProcedure.Name & "</a>] stored procedure.<br>")
            Response.WriteLine("				<br>")
            ' Inside a Visual Basic string a doubled quote writes one literal quote, so the reader
            ' sees "Parameter" and "StoredProcedure" in quotes and in bold. These three lines give
            ' the call order: fill the parameter object, execute through the companion class, then
            ' read the results back from the parameter object.
            Response.WriteLine("				Basically, you use the ""<b>Parameter</b>"" class to supply the needed parameters to the stored procedure. Then,")
            Response.WriteLine("				you use the ""<b>StoredProcedure</b>"" class to actually execute the stored procedure. Once executed, you can")
            Response.WriteLine("				retrieve back the ReturnValue and all the output parameters by using again the ""<b>Parameter</b>"" class.<br>")
            Response.WriteLine("				<br>")
            ' The ms-help: links point into the .NET Framework SDK reference and open in a help
            ' viewer that handles that protocol. They are fixed strings that do not depend on the
            ' procedure; of the two interface entries, only the IParameter one is built from
            ' settings.
            Response.WriteLine("				This class inherits from <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemMarshalByRefObjectClassTopic.htm"">System.MarshalByRefObject</a> and implements the following interfaces:")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemIDisposableClassTopic.htm"">System.IDisposable</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            ' The href is relative to the help root through ../, while the visible text is
            ' qualified with ns. A different namespace setting therefore changes what the reader
            ' sees but not where the link goes.
            Response.WriteLine("					<a href=""../Data_Classes/IParameter.htm"">" & ns & ".IParameter</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("				</ul>")

            ' Table-linked types point to an overview page in the Tables tree, named after the
            ' table. For example, an Update procedure on a table Orders links
            ' ../Tables/HowTo_Update/Orders_Overview.htm. A type not listed in any Case writes no
            ' overview line at all.
            Select Case relatedType
                Case CommonClass.SqlObjectType.SpInsert
                    ' relatedTable.Name goes into the path unchanged. If the lookup gave Nothing
                    ' for one of these table-linked types, the .Name access would throw a
                    ' NullReferenceException. The Catch would then report it after the overview
                    ' text already written.
                    Response.WriteLine("			To read an overview on this stored procedure, click <a href=""../Tables/HowTo_Insert/" & relatedTable.Name & "_Overview.htm"">here</a>.<br>")
                Case CommonClass.SqlObjectType.SpUpdate
                    Response.WriteLine("			To read an overview on this stored procedure, click <a href=""../Tables/HowTo_Update/" & relatedTable.Name & "_Overview.htm"">here</a>.<br>")
                Case CommonClass.SqlObjectType.SpDelete
                    Response.WriteLine("			To read an overview on this stored procedure, click <a href=""../Tables/HowTo_Delete/" & relatedTable.Name & "_Overview.htm"">here</a>.<br>")
                ' All four ItemSelect variants share the same HowTo_Select overview page of the
                ' table.
                Case CommonClass.SqlObjectType.SpSelect, CommonClass.SqlObjectType.SpFull, CommonClass.SqlObjectType.SpSelectDisplay, CommonClass.SqlObjectType.SpDisplay
                    Response.WriteLine("			To read an overview on this stored procedure, click <a href=""../Tables/HowTo_Select/" & relatedTable.Name & "_Overview.htm"">here</a>.<br>")
                ' These types link an overview page in the same folder, named from the procedure,
                ' instead of a page under Tables.
                Case CommonClass.SqlObjectType.SpNone, CommonClass.SqlObjectType.SpNone, CommonClass.SqlObjectType.SpNone
                    ' The href has no folder prefix, so the overview page must sit next to this
                    ' one; a procedure p links p_Overview.htm. relatedTable is not read in this
                    ' branch, so it may be Nothing here without effect.
                    Response.WriteLine("			To read an overview on this stored procedure, click <a href=""" & storedProcedure.Name & "_Overview.htm"">here</a>.<br>")
            End Select

            ' These two sample links are written for every procedure that reaches this point,
            ' whatever the Select Case chose. So p_CS.htm and p_VB.htm must exist beside this page
            ' for each such procedure p.
            Response.WriteLine("			To see an example on how to call this class in Visual C# .NET, click <a href=""" & storedProcedure.Name & "_CS.htm"">here</a>.<br>")
            Response.WriteLine("			To see an example on how to call this class in Visual Basic .NET, click <a href=""" & storedProcedure.Name & "_VB.htm"">here</a>.<br>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")

            ' The member list is one unordered list. Its fixed entries are written in alphabetical
            ' order. The parameter entries are inserted between OtherException and Reset in the
            ' order storedProcedure.Parameters yields them, with no sorting.
            Response.WriteLine("		<hr>")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			All members")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            ' Every entry is a plain #name link within this page. Each one depends on a section
            ' further down writing an anchor of exactly that name; otherwise the link silently
            ' goes nowhere.
            Response.WriteLine("				<ul>")
            'Write a link for each member
            Response.WriteLine("					<li>")
            ' Each href in this list is a literal that must match an anchor name written further
            ' down. Renaming a section means changing both places.
            Response.WriteLine("						<a href=""#CommandTimeOut"">CommandTimeOut</a>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#ConnectionString"">ConnectionString</a>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#ConnectionType"">ConnectionType</a>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#Dispose"">Dispose</a>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#ErrorSource"">ErrorSource</a>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#OtherException"">OtherException</a>")
            Response.WriteLine("					</li>")

            ' Every parameter gets a member-list entry, while all but the return value also get a
            ' _UseDefaultValue entry.
            For Each currentParameter As Parameter In storedProcedure.Parameters
                ' The name is computed once per parameter and serves both the plain entry and the
                ' _UseDefaultValue entry. The two links of one parameter therefore always share
                ' the same base text.
                parameterName = CommonClass.GetParameterName(currentParameter)

                Response.WriteLine("					<li>")
                ' Every parameter, the return value included, gets this entry, linking #name where
                ' name is what GetParameterName returns. The return-value section further down
                ' writes the literal anchor Param_RETURN_VALUE. This entry lands there only when
                ' GetParameterName yields that same text for the return-value parameter.
                Response.WriteLine("						<a href=""#" & parameterName & """>" & parameterName & "</a>")
                Response.WriteLine("					</li>")

                ' In Visual Basic the = comparison binds tighter than Not, so this reads Not
                ' (Direction = ReturnValue). Every parameter but the return value, which has its
                ' own section, passes. The same test appears in the two later parameter loops. All
                ' three must stay identical, or these _UseDefaultValue links stop matching the
                ' anchors written further down.
                If Not currentParameter.Direction = ParameterDirection.ReturnValue Then
                    Response.WriteLine("					<li>")
                    ' For a parameter whose GetParameterName result is X, this writes a link to
                    ' #X_UseDefaultValue with the text X_UseDefaultValue. The third loop writes
                    ' the matching anchor by appending the same suffix to the same call's result.
                    Response.WriteLine("						<a href=""#" & parameterName & "_UseDefaultValue"">" & parameterName & "_UseDefaultValue</a>")
                    Response.WriteLine("					</li>")
                End If

            Next

            ' Reset and the remaining fixed entries follow the parameter entries. If Parameters is
            ' empty, the loop writes nothing and the list goes straight from OtherException to
            ' Reset.
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#Reset"">Reset</a>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            ' One member-list entry stands for all three SetUpConnection overloads, so it points
            ' at the first overload's anchor.
            Response.WriteLine("						<a href=""#SetUpConnection1"">SetUpConnection</a>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#SqlConnection"">SqlConnection</a>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#SqlException"">SqlException</a>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#SqlTransaction"">SqlTransaction</a>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            ' StoredProcedureName comes last in this list, although its section is the first one
            ' written under Public Properties. List order and section order are independent, since
            ' each link finds its section by anchor name alone.
            Response.WriteLine("						<a href=""#StoredProcedureName"">StoredProcedureName</a>")
            Response.WriteLine("					</li>")

            ' These three lines close, in reverse order of opening, the list, the MainBody div and
            ' the blockquote opened under the All members title.
            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")

            '--------------------------------------
            ' CONSTRUCTOR
            '--------------------------------------
            'Write the two constructors
            Response.WriteLine("		<hr>")

            ' The Constructor anchor is written, but no entry in the member list above points at
            ' it. On this page the constructors are reached only by scrolling.
            Response.WriteLine("		<a name=""Constructor""></a>")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Public Constructors")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            ' Each signature is a one-row, one-cell table with a gainsboro background: a
            ' SeeAlsoBody label naming the language, then a Code div holding the signature. The
            ' same pair of tables, Visual Basic first and C# second, is repeated for every
            ' constructor, property and method on the page.
            Response.WriteLine("			<table style=""background-color: gainsboro;"">")
            Response.WriteLine("				<tr>")
            Response.WriteLine("					<td>")
            Response.WriteLine("						<div class=""SeeAlsoBody"">")
            Response.WriteLine("							[Visual Basic .NET]")
            Response.WriteLine("						</div>")
            Response.WriteLine("						<div class=""Code"">")
            ' A Visual Basic constructor is always named New, so this signature is fixed text. The
            ' C# one below needs the class name and is built from dataParameterLocalName.
            Response.WriteLine("							Public Sub New()<br>")
            Response.WriteLine("						</div>")
            Response.WriteLine("					</td>")
            Response.WriteLine("				</tr>")
            Response.WriteLine("			</table>")
            Response.WriteLine("			<br>")
            Response.WriteLine("			<table style=""background-color: gainsboro;"">")
            Response.WriteLine("				<tr>")
            Response.WriteLine("					<td>")
            Response.WriteLine("						<div class=""SeeAlsoBody"">")
            Response.WriteLine("							[Visual C# .NET]")
            Response.WriteLine("						</div>")
            Response.WriteLine("						<div class=""Code"">")
            ' A C# constructor is written as the class name followed by the parameter list, so the
            ' signature uses the same name as the page title.
            Response.WriteLine("							public " & dataParameterLocalName & "();<br>")
            Response.WriteLine("						</div>")
            Response.WriteLine("					</td>")
            Response.WriteLine("				</tr>")
            Response.WriteLine("			</table>")
            Response.WriteLine("			<br>")
            Response.WriteLine("			<div class=""MainBody"">")
            ' Here the True form of the class name appears in bold. It can differ from the title
            ' and the C# signature, which use the False form.
            Response.WriteLine("				Create a new instance of the <b>" & dataParameterName & "</b> class.<br>")
            Response.WriteLine("				<br>")
            ' This text must stay consistent with the True case described for the second
            ' constructor below.
            Response.WriteLine("				If you use this constructor version, ""not assigning parameter values"" implies <b>using the parameter default values</b>.")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")

            Response.WriteLine("		<br>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<table style=""background-color: gainsboro;"">")
            Response.WriteLine("				<tr>")
            Response.WriteLine("					<td>")
            Response.WriteLine("						<div class=""SeeAlsoBody"">")
            Response.WriteLine("							[Visual Basic .NET]")
            Response.WriteLine("						</div>")
            Response.WriteLine("						<div class=""Code"">")
            ' The second overload takes one Boolean. Apart from that parameter, its signature
            ' tables have the same shape as those of the parameterless constructor.
            Response.WriteLine("							Public Sub New(ByVal useDefaultValue As Boolean)<br>")
            Response.WriteLine("						</div>")
            Response.WriteLine("					</td>")
            Response.WriteLine("				</tr>")
            Response.WriteLine("			</table>")
            Response.WriteLine("			<br>")
            Response.WriteLine("			<table style=""background-color: gainsboro;"">")
            Response.WriteLine("				<tr>")
            Response.WriteLine("					<td>")
            Response.WriteLine("						<div class=""SeeAlsoBody"">")
            Response.WriteLine("							[Visual C# .NET]")
            Response.WriteLine("						</div>")
            Response.WriteLine("						<div class=""Code"">")
            ' Same pattern as the first C# constructor, with bool, the C# spelling of the Visual
            ' Basic Boolean, as the only parameter.
            Response.WriteLine("							public " & dataParameterLocalName & "(bool useDefaultValue);<br>")
            Response.WriteLine("						</div>")
            Response.WriteLine("					</td>")
            Response.WriteLine("				</tr>")
            Response.WriteLine("			</table>")
            Response.WriteLine("			<br>")
            Response.WriteLine("			<div class=""MainBody"">")
            ' The prose opens with the same sentence as the first constructor. Only the
            ' useDefaultValue paragraph below tells the reader the two overloads apart.
            Response.WriteLine("				Create a new instance of the <b>" & dataParameterName & "</b> class.<br>")
            Response.WriteLine("				<br>")
            ' True and False are documented as leading to default values and SQL Server Null
            ' respectively. The parameterless constructor above is described the same way as True.
            Response.WriteLine("				<b>useDefaultValue</b>: If <b>True</b>, this parameter indicates that ""not assigning parameter values"" implies <b>using the parameter default values</b>. If <b>False</b>, this parameter indicates that ""not assigning parameter values"" implies <b>using the SQL Server Null value</b>.")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")

            '--------------------------------------
            ' PROPERTIES
            '--------------------------------------
            'Write members documentation 
            Response.WriteLine("		<hr>")
            ' The Public Properties part starts with its title and one outer blockquote. Every
            ' property section inside follows the same shape: an anchor, a Highlight div with the
            ' name, then a nested blockquote with the two signature tables and a MainBody div.
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Public Properties")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")

            '--------------------------------------
            ' STORED PROCEDURE NAME
            '--------------------------------------
            Response.WriteLine("			<a name=""StoredProcedureName""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				StoredProcedureName")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            ' The property is read-only in both languages; the C# form shows this by listing only
            ' get.
            Response.WriteLine("								Public ReadOnly Property StoredProcedureName As String<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            ' The tabs inside these strings only indent the generated HTML source. A browser
            ' collapses that whitespace, so the uneven indenting in this and some other blocks has
            ' no effect on the rendered page.
            Response.WriteLine("				<div class=""SeeAlsoBody"">")
            Response.WriteLine("					[Visual C# .NET]")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<div class=""Code"">")
            Response.WriteLine("					public string StoredProcedureName { get; };<br>")
            Response.WriteLine("				</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            ' The raw procedure name is placed between single quotes without any escaping, so a
            ' procedure named GetOrders renders as 'GetOrders'. The same raw name is used in every
            ' sibling-file link on the page.
            Response.WriteLine("					Returns the stored procedure name for which this class was built, i.e. '" & storedProcedure.Name & "'.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            '--------------------------------------
            ' COMMAND TIME-OUT
            '--------------------------------------
            Response.WriteLine("			<a name=""CommandTimeOut""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				CommandTimeOut")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            ' This property is read and write in both languages, unlike the connection, error and
            ' exception properties documented further down, which are read-only.
            Response.WriteLine("								Public Property CommandTimeOut As Integer<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual C# .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								public int CommandTimeOut { get; set; };<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Sets or returns the time-out (in seconds) to be use by the ADO command")
            ' 30 seconds is the default of SqlCommand.CommandTimeout, which is what applies when
            ' the property is left unset.
            Response.WriteLine("					object (System.Data.SqlClient.SqlCommand). If not set, default value is 30 seconds.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            '--------------------------------------
            ' RETURN VALUE
            '--------------------------------------
            Response.WriteLine("			<a name=""Param_RETURN_VALUE""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				Param_RETURN_VALUE")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("				<div class=""SeeAlsoBody"">")
            Response.WriteLine("					[Visual Basic .NET]")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<div class=""Code"">")
            ' Read-only in both languages. Because all three parameter loops skip the ReturnValue
            ' direction, the page documents no setter and no _UseDefaultValue method for it.
            Response.WriteLine("					Public ReadOnly Property Param_RETURN_VALUE As System.Data.SqlTypes.SqlInt32<br>")
            Response.WriteLine("				</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual C# .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								public System.Data.SqlTypes.SqlInt32 Param_RETURN_VALUE { get; };<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            ' The text ties reading this value to the order of calls: the property only has a
            ' meaningful value after the companion class has executed the procedure.
            Response.WriteLine("					Returns the value returned back by the stored procedure execution.<br>")
            Response.WriteLine("					<br>")
            ' This links to the Execute1 anchor on the companion StoredProcedure page, so that
            ' page has to keep an anchor with that name.
            Response.WriteLine("					<b>Warning</b>: if you have called one of the two overloaded versions of the <b>Execute</b> method (of the corresponding <a href=""" & storedProcedure.Name & "_Sp_Members.htm#Execute1"">StoredProcedure</a> class) that gets you back either a SqlDataReader or a XmlReader,")
            ' This sentence only describes behaviour of the generated class, and nothing in this
            ' method enforces it. The wording has to be kept in step with that class by hand.
            Response.WriteLine("					you will <b>not be able</b> to retrieve back the value of the stored procedure Return Value until you have closed the underlying SqlDataReader or XmlReader. You will receive an <b>InvalidOperationException</b> exception if you try to do so.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            ' Second of three loops that share the same direction filter. This one writes a
            ' property section, with its anchor, for each parameter but the return value. The third loop
            ' writes the _UseDefaultValue anchors that the member list and the property text link
            ' to.
            For Each currentParameter As Parameter In storedProcedure.Parameters
                If Not currentParameter.Direction = ParameterDirection.ReturnValue Then

                    ' Recomputed here rather than reused from the member-list loop. When that loop
                    ' ended, the shared variable held only the last parameter's name.
                    parameterName = CommonClass.GetParameterName(currentParameter)
                    ' The same type string goes verbatim into both the Visual Basic and the C#
                    ' signatures below, so it has to be a fully qualified name that is valid in
                    ' both languages.
                    nullableParameterName = currentParameter.DotNetType.FullSqlTypesEquivalent

                    ' The anchor is the bare name, the same text the member list links as #name.
                    ' The two stay in step as long as both come from GetParameterName.
                    Response.WriteLine("			<a name=""" & parameterName & """></a>")
                    Response.WriteLine("			<div class=""Highlight"">")
                    Response.WriteLine("				" & parameterName & "")
                    Response.WriteLine("			</div>")
                    Response.WriteLine("			<blockquote>")
                    Response.WriteLine("				<table style=""background-color: gainsboro;"">")
                    Response.WriteLine("					<tr>")
                    Response.WriteLine("						<td>")
                    Response.WriteLine("							<div class=""SeeAlsoBody"">")
                    Response.WriteLine("								[Visual Basic .NET]")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("							<div class=""Code"">")
                    ' For a parameter whose name is N and whose type string is T, this writes
                    ' Public Property N As T. The C# table below writes public T N { get; set; };,
                    ' so both are read-write.
                    Response.WriteLine("								Public Property " & parameterName & " As " & nullableParameterName & "<br>")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("						</td>")
                    Response.WriteLine("					</tr>")
                    Response.WriteLine("				</table>")
                    Response.WriteLine("				<br>")
                    Response.WriteLine("				<table style=""background-color: gainsboro;"">")
                    Response.WriteLine("					<tr>")
                    Response.WriteLine("						<td>")
                    Response.WriteLine("							<div class=""SeeAlsoBody"">")
                    Response.WriteLine("								[Visual C# .NET]")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("							<div class=""Code"">")
                    Response.WriteLine("								public " & nullableParameterName & " " & parameterName & " { get; set; };<br>")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("						</td>")
                    Response.WriteLine("					</tr>")
                    Response.WriteLine("				</table>")
                    Response.WriteLine("				<br>")
                    Response.WriteLine("				<div class=""MainBody"">")

                    ' IIf yields the text Input only for the Input direction. Any other direction
                    ' that passes the filter, Output as well as InputOutput, is described as
                    ' Input/Output. IIf returns Object, and the & operator turns it back into
                    ' text. currentParameter.Name is the name as the procedure declares it, unlike
                    ' parameterName used for the anchor.
                    Response.WriteLine("					Gets or sets the value of the stored procedure " & IIf(currentParameter.Direction = ParameterDirection.Input, "Input", "Input/Output") & " parameter '<b>" & currentParameter.Name & "</b>'.<br>")
                    Response.WriteLine("					<br>")
                    ' Whatever GetExtendedProperty returns is placed inside the bold tag as is,
                    ' with no escaping. The label before it and the period after it are written in
                    ' every case.
                    Response.WriteLine("						Description of this parameter: <b>" & CommonClass.GetExtendedProperty(Me.Application, currentParameter, CommonClass.ExtendedPropertyEnum.Olymars_Description) & "</b>.<br>")
                    Response.WriteLine("					<br>")
                    ' GetFullBaseType supplies the SQL Server type shown to the reader. It is
                    ' separate from the .NET type string used in the signatures above, so the two
                    ' can be changed independently.
                    Response.WriteLine("					In SQL Server, this parameter is of type: <b>" & CommonClass.GetFullBaseType(currentParameter) & "</b>.<br>")
                    Response.WriteLine("					<br>")
                    Response.WriteLine("					If this parameter is not set before the stored procedure call occurs, a Null (SQL Server meaning) value")
                    Response.WriteLine("					will be supplied to the corresponding parameter when the call is made. If you wish to use")
                    ' This link targets an anchor written by the third parameter loop. Both places
                    ' must build the name the same way: GetParameterName plus "_UseDefaultValue".
                    Response.WriteLine("					the <b>parameter default value</b>, consider calling the <a href=""#" & parameterName & "_UseDefaultValue"">" & parameterName & "_UseDefaultValue()</a> method.<br>")
                    Response.WriteLine("					<br>")
                    ' The warning names the method as parameterName plus _UseDefaultValue(), the
                    ' same text the link above uses. This text, that link and the anchor in the
                    ' third loop must change together.
                    Response.WriteLine("					<b>Warning</b>: if you have called the " & parameterName & "_UseDefaultValue() method, you will receive an <b>InvalidOperationException</b> exception if you try to read this parameter value.<br>")

                    ' This uses And, not AndAlso, so StoredProcedureReturnsData is called for
                    ' every parameter, even Input ones where the Direction test is
                    ' already False. Warning2 is written only when both hold: the procedure
                    ' returns data and the parameter is InputOutput.
                    If CommonClass.StoredProcedureReturnsData(storedProcedure) And currentParameter.Direction = ParameterDirection.InputOutput Then
                        ' The extra br keeps a blank line between the first warning and Warning2.
                        ' When the If is False, neither the br nor Warning2 is written, and the
                        ' block ends after the first warning.
                        Response.WriteLine("					<br>")
                        ' This repeats the wording and link target of the return-value warning,
                        ' applied here to an InputOutput parameter.
                        Response.WriteLine("					<b>Warning2</b>: if you have called one of the two overloaded versions of the <b>Execute</b> method (of the corresponding <a href=""" & storedProcedure.Name & "_Sp_Members.htm#Execute1"">StoredProcedure</a> class) that gets you back either a SqlDataReader or a XmlReader,")
                        Response.WriteLine("					you will <b>not be able</b> to retrieve back the value of this OUTPUT parameter until you have closed the underlying SqlDataReader or XmlReader. You will receive an <b>InvalidOperationException</b> exception if you try to do so.")
                    End If
                    ' These close the MainBody div and the nested blockquote of this parameter's
                    ' section. Each iteration closes what it opened, so the next parameter's
                    ' anchor starts at the same nesting level.
                    Response.WriteLine("				</div>")
                    Response.WriteLine("			</blockquote>")
                End If
            Next

            '--------------------------------------
            ' CONNECTION TYPE
            '--------------------------------------
            Response.WriteLine("			<a name=""ConnectionType""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				ConnectionType")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            ' ns prefixes the enum type both here and in the C# signature. A namespace setting of
            ' MyData would show MyData.ConnectionType in both.
            Response.WriteLine("								Public ReadOnly Property ConnectionType As " & ns & ".ConnectionType<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual C# .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								public " & ns & ".ConnectionType ConnectionType { get; };<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Returns the current type of connection that is going or has been used")
            Response.WriteLine("					against the Sql Server database. It can be:")
            Response.WriteLine("					<ul>")
            Response.WriteLine("						<li>")
            ' The enum members are written as plain text, not taken from the type. They must be
            ' edited by hand if the ConnectionType values change.
            Response.WriteLine("							" & ns & ".ConnectionType.None")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							" & ns & ".ConnectionType.ConnectionString")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							" & ns & ".ConnectionType.SqlConnection")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							" & ns & ".ConnectionType.SqlTransaction")
            Response.WriteLine("						</li>")
            Response.WriteLine("					</ul>")
            ' This link goes to the first overload, the connection-string form.
            Response.WriteLine("					This property is set when you call the <a href=""#SetUpConnection1"">SetUpConnection</a>")
            Response.WriteLine("					method.<br>")
            Response.WriteLine("					<br>")
            ' The space before the tab is only whitespace in the HTML source. ConnectionType.htm
            ' lives in the shared Data_Classes folder one level up, the same folder as
            ' IParameter.htm.
            Response.WriteLine(" 					See <a href=""../Data_Classes/ConnectionType.htm"">ConnectionType</a> for more information.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            '--------------------------------------
            ' CONNECTION STRING
            '--------------------------------------
            Response.WriteLine("			<a name=""ConnectionString""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				ConnectionString")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								Public ReadOnly Property ConnectionString As String<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual C# .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								public string ConnectionString { get; };<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Returns the connection string to be used against the ")
            Response.WriteLine("					SQL Server database.<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					This value is only available if")
            ' Each connection property is documented as valid only under its matching
            ' ConnectionType value. This text and the two that follow name ConnectionString,
            ' SqlConnection and SqlTransaction, in that order.
            Response.WriteLine("					<a href=""#ConnectionType"">ConnectionType</a> property is equal to <b>" & ns & ".ConnectionType.ConnectionString</b>.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            '--------------------------------------
            ' SQL CONNECTION
            '--------------------------------------
            Response.WriteLine("			<a name=""SqlConnection""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				SqlConnection")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								Public ReadOnly Property SqlConnection As System.Data.SqlClient.SqlConnection<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual C# .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								public System.Data.SqlClient.SqlConnection SqlConnection { get; };<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            ' The link text stays SqlConnection while the href goes into the SDK reference. The
            ' full type name System.Data.SqlClient.SqlConnection appears only in the signatures.
            Response.WriteLine("					Returns the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassTopic.htm"">SqlConnection</a> to be used")
            Response.WriteLine("					against the SQL Server database.<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					This value is only available if")
            Response.WriteLine("					<a href=""#ConnectionType"">ConnectionType</a> property is equal to <b>" & ns & ".ConnectionType.SqlConnection</b>.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            '--------------------------------------
            ' SQL TRANSACTION
            '--------------------------------------
            Response.WriteLine("			<a name=""SqlTransaction""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				SqlTransaction")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								Public ReadOnly Property SqlTransaction As System.Data.SqlClient.SqlTransaction<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual C# .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								public System.Data.SqlClient.SqlTransaction SqlTransaction { get; };<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Returns the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlTransactionClassTopic.htm"">SqlTransaction</a> to be used")
            Response.WriteLine("					against the SQL Server database.<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					This value is only available if")
            Response.WriteLine("					<a href=""#ConnectionType"">ConnectionType</a> property is equal to <b>" & ns & ".ConnectionType.SqlTransaction</b>.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            '--------------------------------------
            ' ERROR SOURCE
            '--------------------------------------
            Response.WriteLine("			<a name=""ErrorSource""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				ErrorSource")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								Public ReadOnly Property ErrorSource As " & ns & ".ErrorSource<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual C# .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								public " & ns & ".ErrorSource ErrorSource { get; };<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            ' As with ConnectionType, the ErrorSource values listed here are hard-coded text and
            ' must follow any change to that type.
            Response.WriteLine("					Allows you to know at which step did the error occured if one occured. This value can be:")
            Response.WriteLine("					<ul>")
            Response.WriteLine("						<li>")
            ' The list names eight values. The five between NoError and Other follow the steps of
            ' a call: connection setup, parameter setting, opening, execution and parameter
            ' retrieval.
            Response.WriteLine("							<b>NotAvailable</b>: Error level is not available yet.")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							<b>NoError</b>: No error has occured during the call.")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							<b>ConnectionInitialization</b>: An error has occured while initializing a SQLConnection object.")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							<b>ParametersSetting</b>: An error has occured while setting some parameters to the SQLCommand object.")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							<b>ConnectionOpening</b>: An error has occured while opening the SQLConnection object.")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							<b>QueryExecution</b>: An error has occured while executing the SQLCommand object.")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							<b>ParametersRetrieval</b>: An error has occured while retrieving some parameters from the SQLCommand object.")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							<b>Other</b>: An unhandled error has occured during the call.")
            Response.WriteLine("						</li>")
            Response.WriteLine("					</ul>")
            Response.WriteLine("					See <a href=""../Data_Classes/ErrorSource.htm"">ErrorSource</a> for more information.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            '--------------------------------------
            ' SQL EXCEPTION
            '--------------------------------------
            Response.WriteLine("			<a name=""SqlException""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				SqlException")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								Public ReadOnly Property SqlException As System.Data.SqlClient.SqlException<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual C# .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								public System.Data.SqlClient.SqlException SqlException { get; };<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					In case of an ADO .NET exception, returns the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlExceptionClassTopic.htm"">System.Data.SqlClient.SqlException</a> exception")
            Response.WriteLine("					that has occured.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            '--------------------------------------
            ' OTHER EXCEPTION
            '--------------------------------------
            Response.WriteLine("			<a name=""OtherException""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				OtherException")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								Public ReadOnly Property OtherException As System.Exception<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual C# .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								public System.Exception OtherException { get; };<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					In case of a System exception, returns the standard exception that ")
            Response.WriteLine("					has occured.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            ' Closes the Public Properties blockquote opened right after its title. Every property
            ' section in between must open and close its own blocks, or the methods part ends up
            ' nested inside the properties.
            Response.WriteLine("		</blockquote>")

            '--------------------------------------
            ' METHODS
            '--------------------------------------
            'Write methods documentation
            Response.WriteLine("		<hr>")
            ' The Public Methods part repeats the properties layout: a title, one outer
            ' blockquote, then one anchored section per method.
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Public Methods")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")

            '--------------------------------------
            ' SET UP CONNECTION
            '--------------------------------------
            Response.WriteLine("			<a name=""SetUpConnection1""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				SetUpConnection")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            ' Parameter lists are laid out one item per line. <br> breaks the line, and three
            ' &nbsp; entities indent the parameter, since the browser would collapse ordinary
            ' spaces.
            Response.WriteLine("								Public Sub SetUpConnection(<br>")
            Response.WriteLine("								&nbsp;&nbsp;&nbsp;ByVal connectionString As String<br>")
            Response.WriteLine("								)<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual C# .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								public void SetUpConnection(<br>")
            Response.WriteLine("								&nbsp;&nbsp;&nbsp;string connectionString<br>")
            Response.WriteLine("								);<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Sets the connection string to be used against the SQL Server database.<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<b>connectionString</b>: A valid connection string to the database.<br>")
            Response.WriteLine("					<br>")
            ' The lookup described has two stages in a fixed order: the configuration file first,
            ' then the registry. The text is static except for the database name inserted into
            ' both stages.
            Response.WriteLine("					If a blank connection string is supplied, the class will search for:<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					&nbsp;&nbsp;First an entry in the configuration file:<br>")
            ' The angle brackets are written as &lt; and &gt; so the browser shows the
            ' configuration sample as text instead of parsing it as tags.
            Response.WriteLine("					&nbsp;&nbsp;&nbsp;&nbsp;&lt;configuration&gt;<br>")
            Response.WriteLine("					&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;appSettings&gt;<br>")
            ' The raw Application.Database value is used here, not the GetProperName form, so the
            ' key shown is the database name exactly as stored. For a database named Sales the key
            ' reads "Sales ConnectionString", and the registry path below ends in \Sales.
            Response.WriteLine("					&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;add key=""" & Application.Database & " ConnectionString"" value=""..."" /&gt;<br>")
            Response.WriteLine("					&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;/appSettings&gt;<br>")
            Response.WriteLine("					&nbsp;&nbsp;&nbsp;&nbsp;&lt;/configuration&gt;<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					&nbsp;&nbsp;Then the following registry entry:<br>")
            ' Backslashes need no escaping in a Visual Basic string, so the registry path is
            ' written exactly as it should appear.
            Response.WriteLine("					&nbsp;&nbsp;&nbsp;&nbsp;-Key: HKEY_LOCAL_MACHINE\SOFTWARE\ConnectionStrings\" & Application.Database & "<br>")
            ' The registry value name is ConnectionString for every database; only the key path
            ' ends in the database name.
            Response.WriteLine("					&nbsp;&nbsp;&nbsp;&nbsp;-String Value: ConnectionString<br>")
            Response.WriteLine("					<br>")
            ' BuildConnectionString has no page of its own here. The link goes to Information.htm
            ' in the shared Data_Classes folder.
            Response.WriteLine("					A helper function that can build this connection string for you is available. See the <a href=""../Data_Classes/Information.htm"">BuildConnectionString</a> function description.<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					To see the documentation on how to build this connection string,")
            Response.WriteLine("					<a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a><br>")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")


            ' The three overloads share the visible title SetUpConnection. They differ only in
            ' their numbered anchors and in the type of their single parameter.
            Response.WriteLine("			<a name=""SetUpConnection2""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				SetUpConnection")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								Public Sub SetUpConnection(<br>")
            Response.WriteLine("								&nbsp;&nbsp;&nbsp;ByVal sqlConnection As System.Data.SqlClient.SqlConnection<br>")
            Response.WriteLine("								)<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual C# .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								public void SetUpConnection(<br>")
            Response.WriteLine("								&nbsp;&nbsp;&nbsp;System.Data.SqlClient.SqlConnection sqlConnection<br>")
            Response.WriteLine("								);<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Sets the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassTopic.htm"">SqlConnection</a> to be used against the SQL Server database.<br>")
            Response.WriteLine("					<br>")
            ' The text gives the connection handling for this overload: an unopened SqlConnection
            ' is opened when used and closed again afterwards, while an already open one is
            ' accepted.
            Response.WriteLine("					<b>sqlConnection</b>: A valid <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatasqlclientsqlconnectionclasstopic.htm"">SqlConnection</a> object. It can be opened or not. If it is not opened, it will be opened when used then closed again after the job is done.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            Response.WriteLine("			<a name=""SetUpConnection3""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				SetUpConnection")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								Public Sub SetUpConnection(<br>")
            Response.WriteLine("								&nbsp;&nbsp;&nbsp;ByVal sqlTransaction As System.Data.SqlClient.SqlTransaction<br>")
            Response.WriteLine("								)<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual C# .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								public void SetUpConnection(<br>")
            Response.WriteLine("								&nbsp;&nbsp;&nbsp;System.Data.SqlClient.SqlTransaction sqlTransaction<br>")
            Response.WriteLine("								);<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Sets the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlTransactionClassTopic.htm"">SqlTransaction</a> to be used against the SQL Server database.<br>")
            Response.WriteLine("					<br>")
            ' Unlike the SqlConnection overload, this paragraph states no rule on opening or
            ' closing. It only asks for a valid SqlTransaction.
            Response.WriteLine("					<b>sqlTransaction</b>: A valid SqlTransaction object.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            '--------------------------------------
            ' USE DEFAULT VALUE
            '--------------------------------------
            For Each currentParameter As Parameter In storedProcedure.Parameters
                If Not currentParameter.Direction = ParameterDirection.ReturnValue Then

                    parameterName = CommonClass.GetParameterName(currentParameter)
                    nullableParameterName = currentParameter.DotNetType.FullSqlTypesEquivalent

                    ' For a parameter whose GetParameterName result is X, this writes the anchor
                    ' X_UseDefaultValue. It is the target of both the member-list link and the
                    ' link in that parameter's property text.
                    Response.WriteLine("			<a name=""" & parameterName & "_UseDefaultValue""></a>")
                    Response.WriteLine("			<div class=""Highlight"">")
                    Response.WriteLine("				" & parameterName & "_UseDefaultValue")
                    Response.WriteLine("			</div>")
                    Response.WriteLine("			<blockquote>")
                    Response.WriteLine("				<table style=""background-color: gainsboro;"">")
                    Response.WriteLine("					<tr>")
                    Response.WriteLine("						<td>")
                    Response.WriteLine("							<div class=""SeeAlsoBody"">")
                    Response.WriteLine("								[Visual Basic .NET]")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("							<div class=""Code"">")
                    ' The method takes no arguments and returns nothing in either language. One
                    ' section is written per non-return parameter, in parameter order, so three
                    ' such parameters give three sections.
                    Response.WriteLine("								Public Sub " & parameterName & "_UseDefaultValue()<br>")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("						</td>")
                    Response.WriteLine("					</tr>")
                    Response.WriteLine("				</table>")
                    Response.WriteLine("				<br>")
                    Response.WriteLine("				<table style=""background-color: gainsboro;"">")
                    Response.WriteLine("					<tr>")
                    Response.WriteLine("						<td>")
                    Response.WriteLine("							<div class=""SeeAlsoBody"">")
                    Response.WriteLine("								[Visual C# .NET]")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("							<div class=""Code"">")
                    Response.WriteLine("								public void " & parameterName & "_UseDefaultValue();<br>")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("						</td>")
                    Response.WriteLine("					</tr>")
                    Response.WriteLine("				</table>")
                    Response.WriteLine("				<br>")
                    Response.WriteLine("				<div class=""MainBody"">")
                    ' The description quotes currentParameter.Name, the name as the procedure
                    ' declares it, while the heading and signatures use parameterName.
                    Response.WriteLine("				Indicates that the '" & currentParameter.Name & "' parameter value is not supplied and that the default value should be used.")
                    Response.WriteLine("				</div>")
                    Response.WriteLine("			</blockquote>")
                End If
            Next

            '--------------------------------------
            ' RESET
            '--------------------------------------
            Response.WriteLine("			<a name=""Reset""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				Reset")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								Public Sub Reset()<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual C# .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								public void Reset();<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            ' The text names two members that survive Reset, ConnectionString and the command
            ' time-out. Everything else on the parameter object is described as reset.
            Response.WriteLine("					This method allows you to reset the parameter object. Please note that this")
            Response.WriteLine("					method resets all the parameters members except the ConnectionString and")
            Response.WriteLine("					the Command time-out which are left in their current state.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            '--------------------------------------
            ' DISPOSE
            '--------------------------------------
            Response.WriteLine("			<a name=""Dispose""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				Dispose")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								Public Sub Dispose()<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual C# .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								public void Dispose();<br>")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Disposes the current instance of this object.")
            Response.WriteLine("				</div>")
            ' This closes the last section of the page. After it only the outer methods blockquote
            ' is closed and HTMLFooter is called.
            Response.WriteLine("			</blockquote>")


            ' Closes the Public Methods blockquote opened right after its title, just as the
            ' properties part is closed before the methods start.
            Response.WriteLine("		</blockquote>")

            '-------------------------------
            ' END OF THE MAIN PART
            '-------------------------------

            HTMLFooter()

        Catch ex As Exception

            'Write the exception
            Response.WriteLine()
            ' Any failure inside the Try lands here, including the deliberate error-state
            ' exception above. Whatever page text was already written stays in the output, and
            ' this plain-text block follows it. HTMLFooter is never reached, so once HTMLHeader
            ' has run the markup is left without its footer. The short message comes first, then
            ' ex.ToString() with the full detail.
            Response.WriteLine("*************************")
            ' The banner lines are plain text with no markup. When the error comes after
            ' HTMLHeader, they appear as raw text inside the unfinished HTML page.
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            ' For the error-state case this is the text built by String.Format above. For any
            ' other failure it is whatever message the failing call put in its exception.
            Response.WriteLine(ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            ' Exception.ToString adds the exception type, the message, any inner exception and the
            ' stack trace. This block therefore repeats the message with its full context.
            Response.WriteLine(ex.ToString())
            ' In design mode the error is shown in a message box and then swallowed, so the method
            ' returns normally. Otherwise the bare Throw rethrows the same exception with its
            ' original stack trace. The error text has already been written to the output by then.
            If Me.Source.DesignMode Then
                ' The dialog shows ex.ToString, the same text as the FULL EXCEPTION block, with an
                ' OK button and the error icon. MessageBox.Show is modal, so generation waits
                ' until the dialog is closed.
                System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            Else
                Throw
            End If

        End Try

    End Sub

End Class
