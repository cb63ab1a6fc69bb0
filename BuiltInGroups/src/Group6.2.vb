Imports System.Windows.Forms
Imports BuiltInGroupsExtension
Imports BuiltInGroupsExtension.CommonClass

Partial Public Class Group6
    ''' <summary>
    ''' Writes the whole table-of-contents file through Response, one line per call, as an HTML
    ''' sitemap. Each entry is an LI holding an OBJECT of type text/sitemap, with a Name param for
    ''' the label and a Local param for the page it opens. An entry's children are the UL that
    ''' follows it. The tree has two top-level entries: the database node and the namespaces node.
    ''' Every "&lt;UL&gt;" written here has a matching "&lt;/UL&gt;", often far below it, and the
    ''' pairs must stay balanced along every branch of every If. If one is missing, every later
    ''' entry lands at the wrong level. The leading tabs inside the strings only make the output
    ''' readable; nesting comes from the UL tags alone.
    ''' </summary>
    Public Sub Table_of_Contents_hhc()
        ' Everything from the document header to the closing HTML tag is inside this one Try. If
        ' any helper throws part way, output stops wherever it was, with UL tags still open. The
        ' exception report written in the Catch then follows directly after that partial tree in
        ' the same file.
        Try

            ' HTML Help reads the table of contents as HTML, so the file starts with an ordinary
            ' document header.
            Response.WriteLine("<!DOCTYPE HTML PUBLIC ""-//IETF//DTD HTML//EN"">")
            ' HTML and HEAD open here, and HEAD closes and BODY opens two lines further on. BODY
            ' and HTML are closed only on the last line of the Try, after the outermost list.
            Response.WriteLine("<HTML>")
            Response.WriteLine("<HEAD>")
            ' The generator meta line and the Sitemap comment give the header the same form HTML
            ' Help Workshop writes.
            Response.WriteLine("<meta name=""GENERATOR"" content=""Microsoft&reg; HTML Help Workshop 4.1"">")
            Response.WriteLine("<!-- Sitemap 1.0 -->")
            ' HEAD closes and BODY opens on one line, so the site properties object and the whole
            ' list tree come inside BODY.
            Response.WriteLine("</HEAD><BODY>")

            ' The site properties OBJECT must come before the first UL. Its Window Styles value is
            ' written through unchanged.
            Response.WriteLine("<OBJECT type=""text/site properties"">")
            Response.WriteLine("	<param name=""Window Styles"" value=""0x800025"">")
            Response.WriteLine("</OBJECT>")

            ' Outermost list; every entry in the file sits inside it, and it is closed just before
            ' BODY and HTML.
            Response.WriteLine("<UL>")

            ' The first of the two top-level entries. Its LI is never closed. The UL written right
            ' after its OBJECT is what makes Tables and Stored Procedures its children, and that
            ' UL must be closed before the second top-level entry is written.
            Response.WriteLine("	<LI> <OBJECT type=""text/sitemap"">")
            ' The label is the database name with a fixed suffix; for a database named Sales it
            ' reads "Sales SQL Server Database".
            Response.WriteLine("		<param name=""Name"" value=""" & Application.Database + " SQL Server Database"">")
            ' The database node opens Documentation/Overview.htm on every run; the database name
            ' appears only in its label, never in the path.
            Response.WriteLine("		<param name=""Local"" value=""Documentation/Overview.htm"">")
            Response.WriteLine("		</OBJECT>")
            ' The database node's child list. It holds the Tables and Stored Procedures nodes and
            ' stays open until just before the namespaces node. Closing it earlier would turn
            ' Stored Procedures into a top-level entry.
            Response.WriteLine("	<UL>")


            ' The Tables node's list opens here and closes only after the last table, so every
            ' table node becomes its child.
            Response.WriteLine("		<LI> <OBJECT type=""text/sitemap"">")
            ' The Tables heading opens the fixed page Documentation/Tables/Tables.htm, whatever
            ' tables the database has.
            Response.WriteLine("			<param name=""Name"" value=""Tables"">")
            Response.WriteLine("			<param name=""Local"" value=""Documentation/Tables/Tables.htm"">")
            Response.WriteLine("			</OBJECT>")
            Response.WriteLine("		<UL>")

            ' col is reused as the loop variable for each table's columns, primary keys and
            ' foreign keys in turn. Nothing carries over between those loops.
            Dim col As Olymars.SqlDbScan.Column
            ' table drives all fifteen table loops in the method. tableFrom is first the loop
            ' variable over dependent tables. Later it receives the table returned by
            ' FindRelatedTable in the Parameters and StoredProcedures sections, where only its
            ' Name is read.
            Dim table, tableFrom As Olymars.SqlDbScan.Table
            ' sp is the loop variable of all thirteen procedure loops, from the Stored Procedures
            ' list down to the last Web DataLists pass.
            Dim sp As Olymars.SqlDbScan.StoredProcedure
            ' t holds the IsGeneratedStoredProcedure result for the current procedure only and is
            ' overwritten on each pass of the Stored Procedures loop.
            Dim t As String
            ' sob is never assigned before the table loop. Expressions such as sob.SpInsert,
            ' sob.SpDisplay and sob.SpSelect reach the enumeration constants through the variable,
            ' and Visual Basic resolves them to the constant whatever sob holds. That is why the
            ' namespace loops further down can read sob after FindRelatedTable(Application, sp,
            ' sob) to learn a procedure's kind, and in the same loops still use sob.SpDisplay and
            ' sob.SpSelect as fixed names. spTable and foreignSpTable play the same receiving role
            ' in the Parameters and StoredProcedures sections.
            Dim sob, spTable, foreignSpTable As CommonClass.SqlObjectType

            ' Tables appear in the order of Application.Tables; nothing here sorts them. A table
            ' flagged MustBeIgnored gets no node, and every table loop in this method checks the
            ' same flag.
            For Each table In Application.Tables
                ' This table's opening tags and the two closing UL tags at the end of its block
                ' all sit inside this If. An ignored table therefore writes nothing at all and
                ' leaves the list balance untouched.
                If Not table.MustBeIgnored Then
                    ' Table node; for table Orders it opens Documentation/Tables/Orders.htm.
                    Response.WriteLine("			<LI> <OBJECT type=""text/sitemap"">")
                    ' The label is the bare table name. Most namespace sections below label tables
                    ' through naming helpers instead; among them only the Abstracts list also uses
                    ' table.Name as its label.
                    Response.WriteLine("				<param name=""Name"" value=""" & table.Name & """>")
                    Response.WriteLine("				<param name=""Local"" value=""Documentation/Tables/" & table.Name & ".htm"">")
                    Response.WriteLine("				</OBJECT>")
                    ' This UL holds the "SQL definition" entry and its subtree. It closes right
                    ' after the Triggers check, before the How-to list is opened under the same
                    ' table.
                    Response.WriteLine("			<UL>")

                    ' SQL definition is the first child of every table node and opens
                    ' Documentation/Tables/SQL_Def/<table>.htm; for table Orders that is
                    ' Documentation/Tables/SQL_Def/Orders.htm.
                    Response.WriteLine("				<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("					<param name=""Name"" value=""SQL definition"">")
                    Response.WriteLine("					<param name=""Local"" value=""Documentation/Tables/SQL_Def/" & table.Name & ".htm"">")
                    Response.WriteLine("					</OBJECT>")

                    ' Columns, keys, depending tables and triggers nest one level below "SQL
                    ' definition", not directly under the table.
                    Response.WriteLine("				<UL>")
                    ' The Columns heading opens the column list page in the Columns folder. Its
                    ' children open anchors on the separate Column page described below.
                    Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("						<param name=""Name"" value=""Columns"">")
                    Response.WriteLine("						<param name=""Local"" value=""Documentation/Tables/Columns/" & table.Name & ".htm"">")
                    Response.WriteLine("						</OBJECT>")
                    ' One child per entry of table.Columns, in that collection's order. A table
                    ' with no columns leaves this list empty but still balanced, because the
                    ' closing tag comes after the loop.
                    Response.WriteLine("					<UL>")

                    ' Each column links to an anchor named after the column in
                    ' Documentation/Tables/Column/<table>.htm, with the folder name singular. That
                    ' is a different page from the Columns list in Documentation/Tables/Columns/.
                    ' For table Orders and column OrderID the target is
                    ' Documentation/Tables/Column/Orders.htm#OrderID. The primary-key and
                    ' foreign-key entries below link to the same anchors.
                    For Each col In table.Columns
                        Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                        ' The column name is written twice, as the label and as the anchor after
                        ' #, so an entry's label and its anchor always agree.
                        Response.WriteLine("							<param name=""Name"" value=""" & col.Name & """>")
                        Response.WriteLine("							<param name=""Local"" value=""Documentation/Tables/Column/" & table.Name & ".htm#" & col.Name & """>")
                        Response.WriteLine("							</OBJECT>")
                    Next
                    ' Closes the column list. Primary keys, Foreign keys, Depending tables and
                    ' Triggers, when written, become siblings of Columns under SQL definition.
                    Response.WriteLine("					</UL>")

                    ' Without a primary key the whole "Primary keys" node is omitted, together
                    ' with its UL.
                    If table.HasPrimaryKey Then
                        ' Primary keys opens Documentation/Tables/PrimaryKeys/<table>.htm. Each
                        ' key column below links to its anchor on the Column page rather than to a
                        ' separate key page.
                        Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("						<param name=""Name"" value=""Primary keys"">")
                        Response.WriteLine("						<param name=""Local"" value=""Documentation/Tables/PrimaryKeys/" & table.Name & ".htm"">")
                        Response.WriteLine("						</OBJECT>")
                        Response.WriteLine("					<UL>")

                        ' Key columns follow the order of table.PrimaryKeys; for a key (A, B) the
                        ' list reads A, then B.
                        For Each col In table.PrimaryKeys
                            Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("							<param name=""Name"" value=""" & col.Name & """>")
                            Response.WriteLine("							<param name=""Local"" value=""Documentation/Tables/Column/" & table.Name & ".htm#" & col.Name & """>")
                            Response.WriteLine("							</OBJECT>")
                        Next
                        Response.WriteLine("					</UL>")
                    End If

                    ' Foreign-key entries are this table's own columns and reuse the column
                    ' anchors. Unlike depending tables, they do not open another table's page.
                    If table.HasForeignKey Then
                        ' Same shape as Primary keys, driven by HasForeignKey and listing
                        ' table.ForeignKeys, with the heading page in the ForeignKeys folder.
                        Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("						<param name=""Name"" value=""Foreign keys"">")
                        Response.WriteLine("						<param name=""Local"" value=""Documentation/Tables/ForeignKeys/" & table.Name & ".htm"">")
                        Response.WriteLine("						</OBJECT>")
                        Response.WriteLine("					<UL>")

                        ' A column held in both table.PrimaryKeys and table.ForeignKeys is listed
                        ' under both headings, and both entries open the same anchor.
                        For Each col In table.ForeignKeys
                            Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("							<param name=""Name"" value=""" & col.Name & """>")
                            Response.WriteLine("							<param name=""Local"" value=""Documentation/Tables/Column/" & table.Name & ".htm#" & col.Name & """>")
                            Response.WriteLine("							</OBJECT>")
                        Next
                        Response.WriteLine("					</UL>")
                    End If

                    ' Count is an integer used as the condition. Visual Basic treats any nonzero
                    ' value as True, so the node appears only when at least one table depends on
                    ' this one. The heading and its UL are written before the loop filters out
                    ' ignored dependents. When every dependent is ignored, the heading still
                    ' appears with an empty list under it.
                    If table.TablesDependingOnThisTable.Count Then

                        ' Depending tables opens Documentation/Tables/DependingTables/<table>.htm,
                        ' a page about this table, while its children open the dependents' own
                        ' pages.
                        Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("						<param name=""Name"" value=""Depending tables"">")
                        Response.WriteLine("						<param name=""Local"" value=""Documentation/Tables/DependingTables/" & table.Name & ".htm"">")
                        Response.WriteLine("						</OBJECT>")
                        Response.WriteLine("					<UL>")
                        ' Each dependent opens that table's own page, not an anchor in this
                        ' table's pages.
                        For Each tableFrom In table.TablesDependingOnThisTable
                            ' An ignored dependent is dropped only here, after the heading and its
                            ' UL have been written above, so the heading depends on the raw count,
                            ' not on the filtered one.
                            If Not tableFrom.MustBeIgnored Then
                                Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                                Response.WriteLine("							<param name=""Name"" value=""" & tableFrom.Name & """>")
                                ' For a dependent named OrderLines the link is
                                ' Documentation/Tables/OrderLines.htm, the same page the Tables
                                ' list gives OrderLines' own node.
                                Response.WriteLine("							<param name=""Local"" value=""Documentation/Tables/" & tableFrom.Name & ".htm"">")
                                Response.WriteLine("							</OBJECT>")
                            End If
                        Next
                        Response.WriteLine("					</UL>")
                    End If

                    ' Triggers has no children, so no UL follows it; one page per table covers all
                    ' its triggers.
                    If table.HasTrigger Then
                        ' Triggers is written as a plain LI with no UL after it, so it is a leaf
                        ' with no children.
                        Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("						<param name=""Name"" value=""Triggers"">")
                        Response.WriteLine("						<param name=""Local"" value=""Documentation/Tables/Triggers/" & table.Name & ".htm"">")
                        Response.WriteLine("						</OBJECT>")
                    End If

                    ' Closes the list under "SQL definition", then the first list under the table.
                    Response.WriteLine("				</UL>")
                    Response.WriteLine("			</UL>")

                    ' A second UL right after the first makes "How to" another child of the same
                    ' table node, beside "SQL definition". Both lists must be closed before the
                    ' next table's LI is written.
                    Response.WriteLine("			<UL>")
                    ' How to opens Documentation/Tables/HowTo_<table>.htm. Every operation and
                    ' control entry written before the two closing UL tags at the end of the table
                    ' block is a child of this node.
                    Response.WriteLine("				<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("					<param name=""Name"" value=""How to"">")
                    Response.WriteLine("					<param name=""Local"" value=""Documentation/Tables/HowTo_" & table.Name & ".htm"">")
                    Response.WriteLine("					</OBJECT>")

                    ' Insert and Retrieve are written for every non-ignored table. Update, Delete
                    ' and everything from the abstract class on depend on the primary key.
                    Response.WriteLine("				<UL>")
                    ' Insert a new record has three children in a fixed order: Overview, Using
                    ' Visual C# .NET, Using Visual Basic .NET. Update, Delete and Retrieve follow
                    ' the same three-child pattern.
                    Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("						<param name=""Name"" value=""Insert a new record"">")
                    Response.WriteLine("						<param name=""Local"" value=""Documentation/Tables/HowTo_Insert/" & table.Name & ".htm"">")
                    Response.WriteLine("						</OBJECT>")
                    Response.WriteLine("					<UL>")
                    Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("							<param name=""Name"" value=""Overview"">")
                    Response.WriteLine("							<param name=""Local"" value=""Documentation/Tables/HowTo_Insert\" & table.Name & "_Overview.htm"">")
                    Response.WriteLine("							</OBJECT>")
                    Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("							<param name=""Name"" value=""Using Visual C# .NET"">")
                    ' The C# and VB pages of each how-to belong to the generated stored procedure.
                    ' They are named by GetSqlObjectName for the table and procedure kind, with
                    ' _CS or _VB appended. The Overview page lives under the table's own how-to
                    ' folder instead.
                    Response.WriteLine("							<param name=""Local"" value=""Documentation/Stored_Procedures/" & GetSqlObjectName(table, sob.SpInsert, False) & "_CS.htm"">")
                    Response.WriteLine("							</OBJECT>")
                    Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("							<param name=""Name"" value=""Using Visual Basic .NET"">")
                    ' The VB page shares the C# page's SpInsert-based name and differs only in the
                    ' _VB suffix. A change to how one is named must be made in the other too.
                    Response.WriteLine("							<param name=""Local"" value=""Documentation/Stored_Procedures/" & GetSqlObjectName(table, sob.SpInsert, False) & "_VB.htm"">")
                    Response.WriteLine("							</OBJECT>")
                    ' Closes the Insert children. Update, Delete and Retrieve come next as
                    ' siblings of Insert under How to.
                    Response.WriteLine("					</UL>")

                    ' Update and Delete both need a primary key; Delete needs nothing more.
                    If table.HasPrimaryKey Then
                        ' Update is listed only when at least one column lies outside the primary
                        ' key; with every column in the key there is nothing left to update.
                        ' Example: a table with columns A and B and key (A, B) gives 2 < 2, which
                        ' is false, so it gets Delete but no Update. With key (A) alone, 1 < 2
                        ' holds and both appear.
                        If table.PrimaryKeys.Count < table.Columns.Count Then
                            ' For table Orders this opens
                            ' Documentation/Tables/HowTo_Update/Orders.htm, with the Overview
                            ' child at Orders_Overview.htm in the same folder.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""Update a record"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Tables/HowTo_Update/" & table.Name & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("					<UL>")
                            Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("							<param name=""Name"" value=""Overview"">")
                            Response.WriteLine("							<param name=""Local"" value=""Documentation/Tables/HowTo_Update/" & table.Name & "_Overview.htm"">")
                            Response.WriteLine("							</OBJECT>")
                            Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("							<param name=""Name"" value=""Using Visual C# .NET"">")
                            ' The Update code pages use the SpUpdate-based name under
                            ' Stored_Procedures, the folder the procedure pages are written to,
                            ' not the table's how-to folder.
                            Response.WriteLine("							<param name=""Local"" value=""Documentation/Stored_Procedures/" & GetSqlObjectName(table, sob.SpUpdate, False) & "_CS.htm"">")
                            Response.WriteLine("							</OBJECT>")
                            Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("							<param name=""Name"" value=""Using Visual Basic .NET"">")
                            Response.WriteLine("							<param name=""Local"" value=""Documentation/Stored_Procedures/" & GetSqlObjectName(table, sob.SpUpdate, False) & "_VB.htm"">")
                            Response.WriteLine("							</OBJECT>")
                            ' Closes the Update children, so Delete is written next at the same
                            ' level as Update.
                            Response.WriteLine("					</UL>")
                        End If

                        ' Delete does not look at the column count. A keyed table whose key covers
                        ' every column still gets Delete, though not Update.
                        Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("						<param name=""Name"" value=""Delete some records"">")
                        Response.WriteLine("						<param name=""Local"" value=""Documentation/Tables/HowTo_Delete/" & table.Name & ".htm"">")
                        Response.WriteLine("						</OBJECT>")
                        Response.WriteLine("					<UL>")
                        Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("							<param name=""Name"" value=""Overview"">")
                        Response.WriteLine("							<param name=""Local"" value=""Documentation/Tables/HowTo_Delete/" & table.Name & "_Overview.htm"">")
                        Response.WriteLine("							</OBJECT>")
                        Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("							<param name=""Name"" value=""Using Visual C# .NET"">")
                        ' SpDelete supplies the base name for both Delete code pages.
                        Response.WriteLine("							<param name=""Local"" value=""Documentation/Stored_Procedures/" & GetSqlObjectName(table, sob.SpDelete, False) & "_CS.htm"">")
                        Response.WriteLine("							</OBJECT>")
                        Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("							<param name=""Name"" value=""Using Visual Basic .NET"">")
                        Response.WriteLine("							<param name=""Local"" value=""Documentation/Stored_Procedures/" & GetSqlObjectName(table, sob.SpDelete, False) & "_VB.htm"">")
                        Response.WriteLine("							</OBJECT>")
                        ' Closes the Delete children. The End If below ends the keyed block, and
                        ' Retrieve follows for every non-ignored table.
                        Response.WriteLine("					</UL>")
                    End If

                    ' Retrieve is written for every non-ignored table, with or without a key.
                    Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("						<param name=""Name"" value=""Retrieve some records"">")
                    Response.WriteLine("						<param name=""Local"" value=""Documentation/Tables/HowTo_Select/" & table.Name & ".htm"">")
                    Response.WriteLine("						</OBJECT>")
                    Response.WriteLine("					<UL>")
                    Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("							<param name=""Name"" value=""Overview"">")
                    Response.WriteLine("							<param name=""Local"" value=""Documentation/Tables/HowTo_Select/" & table.Name & "_Overview.htm"">")
                    Response.WriteLine("							</OBJECT>")
                    Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("							<param name=""Name"" value=""Using Visual C# .NET"">")
                    ' The Retrieve code pages use the SpSelect-based name. The same base name is
                    ' used below for the Windows DataGrid, Web Repeater, Web DataGrid and Web
                    ' DataList pages.
                    Response.WriteLine("							<param name=""Local"" value=""Documentation/Stored_Procedures/" & GetSqlObjectName(table, sob.SpSelect, False) & "_CS.htm"">")
                    Response.WriteLine("							</OBJECT>")
                    Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("							<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("							<param name=""Local"" value=""Documentation/Stored_Procedures/" & GetSqlObjectName(table, sob.SpSelect, False) & "_VB.htm"">")
                    Response.WriteLine("							</OBJECT>")
                    ' Closes the Retrieve children; the next entries depend on a primary key
                    ' again.
                    Response.WriteLine("					</UL>")

                    ' The abstract class and SqlDataAdapter entries need a primary key of any
                    ' width. The Abstracts and SqlDataAdapters namespace sections use the same
                    ' condition, so both trees list the same set of tables.
                    If table.HasPrimaryKey Then
                        ' Abstract class pages are named from table.Name directly in the
                        ' AbstractClasses folder: <table>.htm, <table>_CS.htm and <table>_VB.htm,
                        ' the same three the Abstracts namespace section writes.
                        Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("						<param name=""Name"" value=""Use the Abstract Class"">")
                        Response.WriteLine("						<param name=""Local"" value=""Documentation/AbstractClasses/" & table.Name & ".htm"">")
                        Response.WriteLine("						</OBJECT>")
                        ' The abstract class has only C# and VB children, with no Overview or
                        ' Members overview entry.
                        Response.WriteLine("					<UL>")
                        Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("							<param name=""Name"" value=""Using Visual C# .NET"">")
                        Response.WriteLine("							<param name=""Local"" value=""Documentation/AbstractClasses/" & table.Name & "_CS.htm"">")
                        Response.WriteLine("							</OBJECT>")
                        Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("							<param name=""Name"" value=""Using Visual Basic .NET"">")
                        Response.WriteLine("							<param name=""Local"" value=""Documentation/AbstractClasses/" & table.Name & "_VB.htm"">")
                        Response.WriteLine("							</OBJECT>")
                        Response.WriteLine("					</UL>")

                        ' The SqlDataAdapter entry sits in the same keyed block as the abstract
                        ' class, so it is written for composite keys as well.
                        Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("						<param name=""Name"" value=""Use the SqlDataAdapter Class"">")
                        ' The adapter's main page carries the HowTo_ prefix, while its member list
                        ' is SqlDataAdapterClass_<table>_Members.htm without it. The
                        ' SqlDataAdapters namespace section uses the same two names.
                        Response.WriteLine("						<param name=""Local"" value=""Documentation/SqlDataAdapters/HowTo_SqlDataAdapterClass_" & table.Name & ".htm"">")
                        Response.WriteLine("						</OBJECT>")
                        Response.WriteLine("					<UL>")
                        Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("							<param name=""Name"" value=""Members overview"">")
                        Response.WriteLine("							<param name=""Local"" value=""Documentation/SqlDataAdapters/SqlDataAdapterClass_" & table.Name & "_Members.htm"">")
                        Response.WriteLine("							</OBJECT>")
                        Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("							<param name=""Name"" value=""Using Visual C# .NET"">")
                        Response.WriteLine("							<param name=""Local"" value=""Documentation/SqlDataAdapters/HowTo_SqlDataAdapterClass_" & table.Name & "_CS.htm"">")
                        Response.WriteLine("							</OBJECT>")
                        Response.WriteLine("						<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("							<param name=""Name"" value=""Using Visual Basic .NET"">")
                        Response.WriteLine("							<param name=""Local"" value=""Documentation/SqlDataAdapters/HowTo_SqlDataAdapterClass_" & table.Name & "_VB.htm"">")
                        Response.WriteLine("							</OBJECT>")
                        ' Closes the SqlDataAdapter children. For a composite-key table the How to
                        ' list ends here, because the single-key block below is skipped.
                        Response.WriteLine("					</UL>")

                        ' The list-style controls and both forms are written only for a
                        ' single-column primary key; composite-key tables stop after the
                        ' SqlDataAdapter entry. The Windows DataGrid, Web Repeater, Web DataGrid
                        ' and Web DataList entries sit inside this If as well. The namespace
                        ' sections for those four list every table with any primary key. A
                        ' composite-key table therefore appears under those namespaces but not
                        ' under its own How to.
                        If table.PrimaryKeys.Count = 1 Then

                            ' Entries in this block come in a fixed order: Windows ComboBox,
                            ' Windows ListBox, CheckedListBox, Windows DataGrid, Windows Form,
                            ' then Web DropDownList, Web ListBox, Web Repeater, CheckBoxList, Web
                            ' DataGrid, Web DataList, Web Form and Web Form List. Their order here
                            ' is the order of the How to children.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""Use the Windows ComboBox"">")
                            ' The ComboBox, Windows ListBox, CheckedListBox, DropDownList, Web
                            ' ListBox and CheckBoxList pages are all named from GetSqlObjectName
                            ' with the ComboBox kind. The grid, Repeater and DataList pages use
                            ' the SelectSp kind, and forms use the table name directly. The
                            ' namespace sections below build the same names, so both trees open
                            ' the same pages. Renaming one place without the other makes the two
                            ' trees point at different pages.
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            ' Each entry from this ComboBox through the Web DataList has three
                            ' children: Members overview, then the C# and VB pages, all built from
                            ' that entry's base name.
                            Response.WriteLine("					<UL>")
                            ' The mixed tabs and spaces in these strings change only the look of
                            ' the output.
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Members overview"">")
                            ' The Members page adds _Members to the base name. For base name X the
                            ' three children are WinComboBox_X_Members.htm, WinComboBox_X_CS.htm
                            ' and WinComboBox_X_VB.htm.
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_Members.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Using Visual C# .NET"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_CS.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("	  						<param name=""Name"" value=""Using Visual Basic .NET"">")
                            Response.WriteLine("	  						<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_VB.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("					</UL>")

                            ' The Windows ListBox mirrors the ComboBox entry, with the ListBoxes
                            ' folder, the WinListBox_ prefix and the same SpDisplay-based name.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""Use the Windows ListBox"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("					<UL>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Members overview"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_Members.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Using Visual C# .NET"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_CS.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("	  						<param name=""Name"" value=""Using Visual Basic .NET"">")
                            Response.WriteLine("	  						<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_VB.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("					</UL>")

                            ' CheckedListBox mirrors it again, in the CheckedListBoxes folder with
                            ' the WinCheckedListBox_ prefix.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""Use the Windows CheckedListBox"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("					<UL>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Members overview"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_Members.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Using Visual C# .NET"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_CS.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("	  						<param name=""Name"" value=""Using Visual Basic .NET"">")
                            Response.WriteLine("	  						<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_VB.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("					</UL>")

                            ' The Windows DataGrid switches to the SpSelect-based name, so its
                            ' base name follows the Retrieve code pages rather than the three list
                            ' controls above.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""Use the Windows DataGrid"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("					<UL>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Members overview"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & "_Members.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Using Visual C# .NET"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & "_CS.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("	  						<param name=""Name"" value=""Using Visual Basic .NET"">")
                            Response.WriteLine("	  						<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & "_VB.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("					</UL>")

                            ' Windows Form pages use table.Name with no helper. For table Orders
                            ' they are Forms/Orders.htm, Orders_Members.htm, Orders_CS.htm and
                            ' Orders_VB.htm.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""Use the Windows Form"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Windows_Objects/Forms/" & table.Name & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("					<UL>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Members overview"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Windows_Objects/Forms/" & table.Name & "_Members.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Using Visual C# .NET"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Windows_Objects/Forms/" & table.Name & "_CS.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("	  						<param name=""Name"" value=""Using Visual Basic .NET"">")
                            Response.WriteLine("	  						<param name=""Local"" value=""Documentation/Windows_Objects/Forms/" & table.Name & "_VB.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("					</UL>")

                            ' The Web controls start here. The DropDownList uses the
                            ' SpDisplay-based name under Web_Objects/DropDownLists.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""Use the Web DropDownList"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & GetSqlObjectName(table, sob.SpDisplay, False) & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("					<UL>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Members overview"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_Members.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Using Visual C# .NET"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_CS.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("	  						<param name=""Name"" value=""Using Visual Basic .NET"">")
                            Response.WriteLine("	  						<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_VB.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("					</UL>")

                            ' The Web ListBox keeps the SpDisplay-based name, in
                            ' Web_Objects/ListBoxes with the WebListBox_ prefix. The Windows
                            ' ListBox uses a folder of the same name, but under Windows_Objects.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""Use the Web ListBox"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("					<UL>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Members overview"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_Members.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Using Visual C# .NET"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_CS.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("	  						<param name=""Name"" value=""Using Visual Basic .NET"">")
                            Response.WriteLine("	  						<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_VB.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("					</UL>")

                            ' The Web Repeater uses the SpSelect-based name in
                            ' Web_Objects/Repeaters, as the grids do.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""Use the Web Repeater"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & GetSqlObjectName(table, sob.SpSelect, False) & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("					<UL>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Members overview"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & GetSqlObjectName(table, sob.SpSelect, False) & "_Members.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Using Visual C# .NET"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & GetSqlObjectName(table, sob.SpSelect, False) & "_CS.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("	  						<param name=""Name"" value=""Using Visual Basic .NET"">")
                            Response.WriteLine("	  						<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & GetSqlObjectName(table, sob.SpSelect, False) & "_VB.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("					</UL>")

                            ' The CheckBoxList returns to the SpDisplay-based name, in
                            ' Web_Objects/CheckBoxLists.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""Use the Web CheckBoxList"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & GetSqlObjectName(table, sob.SpDisplay, False) & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("					<UL>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Members overview"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_Members.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Using Visual C# .NET"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_CS.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("	  						<param name=""Name"" value=""Using Visual Basic .NET"">")
                            Response.WriteLine("	  						<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_VB.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("					</UL>")

                            ' The Web DataGrid page is the one WebDataGridsOverview links to for
                            ' the same table, as DataGrids/WebDataGrid_<name>.htm relative to
                            ' Web_Objects; both build the name with GetSqlObjectName and SpSelect.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""Use the Web DataGrid"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("					<UL>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Members overview"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & "_Members.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Using Visual C# .NET"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & "_CS.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("	  						<param name=""Name"" value=""Using Visual Basic .NET"">")
                            Response.WriteLine("	  						<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & "_VB.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("					</UL>")

                            ' The Web DataList uses the SpSelect-based name in
                            ' Web_Objects/DataLists.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""Use the Web DataList"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & GetSqlObjectName(table, sob.SpSelect, False) & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("					<UL>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Members overview"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & GetSqlObjectName(table, sob.SpSelect, False) & "_Members.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("		  					<param name=""Name"" value=""Using Visual C# .NET"">")
                            Response.WriteLine("		  					<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & GetSqlObjectName(table, sob.SpSelect, False) & "_CS.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("	 					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("	  						<param name=""Name"" value=""Using Visual Basic .NET"">")
                            Response.WriteLine("	  						<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & GetSqlObjectName(table, sob.SpSelect, False) & "_VB.htm"">")
                            Response.WriteLine("	  						</OBJECT>")
                            Response.WriteLine("					</UL>")

                            ' Web Form pages are named from table.Name in Web_Objects/Forms; for
                            ' Orders the entry opens Forms/Orders.htm.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""Use the Web Form"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/Forms/" & table.Name & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            ' A Web Form has a single child, "How to install and reuse this Web
                            ' Form", which opens its _Members page. No C# or VB pages are listed
                            ' for it.
                            Response.WriteLine("						<UL>")
                            Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("								<param name=""Name"" value=""How to install and reuse this Web Form"">")
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/Forms/" & table.Name & "_Members.htm"">")
                            Response.WriteLine("								</OBJECT>")
                            ' Closes the Web Form's single child; the Web Form List follows as its
                            ' sibling.
                            Response.WriteLine("						</UL>")

                            ' Web Form List uses the FormLists folder but the same child label as
                            ' the Web Form.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""Use the Web Form List"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/FormLists/" & table.Name & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("						<UL>")
                            Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("								<param name=""Name"" value=""How to install and reuse this Web Form"">")
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/FormLists/" & table.Name & "_Members.htm"">")
                            Response.WriteLine("								</OBJECT>")
                            ' Closes the Web Form List's child. Nothing else is written inside the
                            ' single-key block.
                            Response.WriteLine("						</UL>")
                        End If
                    End If

                    ' Closes the How-to list, then the second list under the table. The table node
                    ' is then complete, and the next table's LI starts at the Tables level.
                    Response.WriteLine("				</UL>")
                    Response.WriteLine("			</UL>")
                End If
            Next
            ' Closes the Tables list. Stored Procedures follows as a sibling of Tables under the
            ' database node.
            Response.WriteLine("		</UL>")

            ' The Stored Procedures node opens a fixed page. Through the UL below it holds one
            ' node per procedure that passes the filter.
            Response.WriteLine("		<LI> <OBJECT type=""text/sitemap"">")
            Response.WriteLine("			<param name=""Name"" value=""Stored Procedures"">")
            Response.WriteLine("			<param name=""Local"" value=""Documentation/Stored_Procedures/Stored_Procedures.htm"">")
            Response.WriteLine("			</OBJECT>")
            ' Every procedure node is written between this tag and its closing one after the loop.
            ' The extra tab in this string has no effect on nesting.
            Response.WriteLine("			<UL>")

            ' Procedures appear in the order of Application.StoredProcedures.
            For Each sp In Application.StoredProcedures
                ' Visual Basic's And evaluates both operands, so IsStoredProcedureOK also runs for
                ' procedures flagged MustBeIgnored; only the combined result decides. This same
                ' filter is repeated in every procedure loop below. A procedure left out here is
                ' therefore left out of every namespace list as well.
                If Not sp.MustBeIgnored And IsStoredProcedureOK(Application, Source, sp) Then
                    ' The procedure node uses the raw sp.Name for both label and page; for
                    ' GetOrders it opens Documentation/Stored_Procedures/GetOrders.htm.
                    Response.WriteLine("				<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("					<param name=""Name"" value=""" & sp.Name & """>")
                    Response.WriteLine("					<param name=""Local"" value=""Documentation/Stored_Procedures/" & sp.Name & ".htm"">")
                    Response.WriteLine("					</OBJECT>")
                    ' The per-procedure child list holds Overview, the two members entries, the
                    ' two How to call entries and, for result-set procedures, the control entries.
                    ' It is closed after the last control entry.
                    Response.WriteLine("				<UL>")

                    ' This entry's page is chosen just below: the path from
                    ' IsGeneratedStoredProcedure when it gives one, or otherwise the procedure's
                    ' own overview.
                    Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("						<param name=""Name"" value=""Overview"">")
                    ' IsGeneratedStoredProcedure yields a page path for the procedures it
                    ' recognises and an empty string otherwise. A non-empty value is written as
                    ' the Local path exactly as returned, with nothing prefixed. It must therefore
                    ' already be in the same form as the Documentation/... paths built here.
                    t = IsGeneratedStoredProcedure(sp)
                    If t <> "" Then
                        Response.WriteLine("						<param name=""Local"" value=""" & t & """>")
                    Else
                        ' An empty result falls back to the procedure's own Overview page.
                        Response.WriteLine("						<param name=""Local"" value=""Documentation/Stored_Procedures/" & sp.Name & "_Overview.htm"">")
                    End If
                    ' The OBJECT closes after both branches, so exactly one Local line sits in
                    ' this entry.
                    Response.WriteLine("						</OBJECT>")

                    ' Parameter class and StoredProcedure class members are separate pages,
                    ' _Param_Members and _Sp_Members. The Parameters and StoredProcedures
                    ' namespace sections link to the same two pages.
                    Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("						<param name=""Name"" value=""Parameter class members"">")
                    ' Example for GetOrders: this opens GetOrders_Param_Members.htm and the next
                    ' entry opens GetOrders_Sp_Members.htm.
                    Response.WriteLine("						<param name=""Local"" value=""Documentation/Stored_Procedures/" & sp.Name & "_Param_Members.htm"">")
                    Response.WriteLine("						</OBJECT>")

                    Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("						<param name=""Name"" value=""StoredProcedure class members"">")
                    Response.WriteLine("						<param name=""Local"" value=""Documentation/Stored_Procedures/" & sp.Name & "_Sp_Members.htm"">")
                    Response.WriteLine("						</OBJECT>")

                    Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("						<param name=""Name"" value=""How to call this SP using Visual C# .NET"">")
                    ' How to call pages are named from sp.Name with _CS and _VB. The Parameters
                    ' and StoredProcedures namespace entries link to these same two pages.
                    Response.WriteLine("						<param name=""Local"" value=""Documentation/Stored_Procedures/" & sp.Name & "_CS.htm"">")
                    Response.WriteLine("						</OBJECT>")

                    Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("						<param name=""Name"" value=""How to call this SP using Visual Basic .NET"">")
                    Response.WriteLine("						<param name=""Local"" value=""Documentation/Stored_Procedures/" & sp.Name & "_VB.htm"">")
                    Response.WriteLine("						</OBJECT>")

                    ' Control entries are offered only for procedures that return a result set;
                    ' any other procedure ends with the C# and VB entries.
                    If StoredProcedureReturnsResultset(sp) Then

                        ' Procedure-based control pages are named from sp.Name; for GetOrders this
                        ' one is WinComboBox_GetOrders.htm. Unlike the namespace sections, these
                        ' entries have only C# and VB children, with no Members overview, and
                        ' their child labels begin with a lower-case "using".
                        Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("						<param name=""Name"" value=""How to use the Windows ComboBox"">")
                        Response.WriteLine("						<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & sp.Name & ".htm"">")
                        Response.WriteLine("						</OBJECT>")
                        ' The child list is indented deeper than its LI in the output, but only
                        ' the tags decide the nesting.
                        Response.WriteLine("						<UL>")
                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""using Visual C# .NET"">")
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""using Visual Basic .NET"">")
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("								</OBJECT>")
                        ' Closes the ComboBox children; the ListBox entry follows as a sibling.
                        Response.WriteLine("						</UL>")

                        ' The Windows ListBox for the procedure, WinListBox_<procedure>.htm,
                        ' written whenever the result-set check above passed.
                        Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("						<param name=""Name"" value=""How to use the Windows ListBox"">")
                        Response.WriteLine("						<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & sp.Name & ".htm"">")
                        Response.WriteLine("						</OBJECT>")
                        Response.WriteLine("						<UL>")
                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""using Visual C# .NET"">")
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""using Visual Basic .NET"">")
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("						</UL>")

                        ' CheckedListBox, also written for every procedure that passed the
                        ' result-set check.
                        Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("						<param name=""Name"" value=""How to use the Windows CheckedListBox"">")
                        Response.WriteLine("						<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & sp.Name & ".htm"">")
                        Response.WriteLine("						</OBJECT>")
                        Response.WriteLine("						<UL>")
                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""using Visual C# .NET"">")
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""using Visual Basic .NET"">")
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("						</UL>")

                        ' The Windows DataGrid is written only when IsNotDisplayStoredProcedure
                        ' returns True, as are the Web Repeater, Web DataGrid and Web DataList
                        ' further down. ComboBox, ListBox, CheckedListBox, DropDownList, Web
                        ' ListBox and CheckBoxList do not depend on it. The check is made three
                        ' times for the same procedure.
                        If IsNotDisplayStoredProcedure(sp) Then

                            ' WinDataGrid_<procedure>.htm, inside the first of the three
                            ' IsNotDisplayStoredProcedure checks.
                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""How to use the Windows DataGrid"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & sp.Name & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("						<UL>")
                            Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("								<param name=""Name"" value=""using Visual C# .NET"">")
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & sp.Name & "_CS.htm"">")
                            Response.WriteLine("								</OBJECT>")
                            Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("								<param name=""Name"" value=""using Visual Basic .NET"">")
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & sp.Name & "_VB.htm"">")
                            Response.WriteLine("								</OBJECT>")
                            Response.WriteLine("						</UL>")

                        End If

                        ' DropDownList and Web ListBox sit between the first and second checks and
                        ' are written whatever those checks return.
                        Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("						<param name=""Name"" value=""How to use the Web DropDownList"">")
                        Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & sp.Name & ".htm"">")
                        Response.WriteLine("						</OBJECT>")
                        Response.WriteLine("						<UL>")
                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""using Visual C# .NET"">")
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""using Visual Basic .NET"">")
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("						</UL>")

                        Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("						<param name=""Name"" value=""How to use the Web ListBox"">")
                        Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & sp.Name & ".htm"">")
                        Response.WriteLine("						</OBJECT>")
                        Response.WriteLine("						<UL>")
                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""using Visual C# .NET"">")
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""using Visual Basic .NET"">")
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("						</UL>")

                        ' The second check guards only the Web Repeater entry.
                        If IsNotDisplayStoredProcedure(sp) Then

                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""How to use the Web Repeater"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & sp.Name & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("						<UL>")
                            Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("								<param name=""Name"" value=""using Visual C# .NET"">")
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & sp.Name & "_CS.htm"">")
                            Response.WriteLine("								</OBJECT>")
                            Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("								<param name=""Name"" value=""using Visual Basic .NET"">")
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & sp.Name & "_VB.htm"">")
                            Response.WriteLine("								</OBJECT>")
                            Response.WriteLine("						</UL>")

                        End If

                        ' CheckBoxList sits between the second and third checks, so it too is
                        ' written for every result-set procedure.
                        Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("						<param name=""Name"" value=""How to use the Web CheckBoxList"">")
                        Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & sp.Name & ".htm"">")
                        Response.WriteLine("						</OBJECT>")
                        Response.WriteLine("						<UL>")
                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""using Visual C# .NET"">")
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""using Visual Basic .NET"">")
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("						</UL>")

                        ' The third check guards Web DataGrid and Web DataList together. When all
                        ' three checks return True the procedure gets ten control entries. When
                        ' all return False it gets six: Windows ComboBox, Windows ListBox,
                        ' CheckedListBox, DropDownList, Web ListBox and CheckBoxList.
                        If IsNotDisplayStoredProcedure(sp) Then

                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""How to use the Web DataGrid"">")
                            ' WebDataGrid_<procedure>.htm is the page the procedure rows of
                            ' WebDataGridsOverview link to, as
                            ' DataGrids/WebDataGrid_<procedure>.htm from Web_Objects.
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & sp.Name & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("						<UL>")
                            Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("								<param name=""Name"" value=""using Visual C# .NET"">")
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & sp.Name & "_CS.htm"">")
                            Response.WriteLine("								</OBJECT>")
                            Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("								<param name=""Name"" value=""using Visual Basic .NET"">")
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & sp.Name & "_VB.htm"">")
                            Response.WriteLine("								</OBJECT>")
                            Response.WriteLine("						</UL>")

                            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("						<param name=""Name"" value=""How to use the Web DataList"">")
                            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & sp.Name & ".htm"">")
                            Response.WriteLine("						</OBJECT>")
                            Response.WriteLine("						<UL>")
                            Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("								<param name=""Name"" value=""using Visual C# .NET"">")
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & sp.Name & "_CS.htm"">")
                            Response.WriteLine("								</OBJECT>")
                            Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                            Response.WriteLine("								<param name=""Name"" value=""using Visual Basic .NET"">")
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & sp.Name & "_VB.htm"">")
                            Response.WriteLine("								</OBJECT>")
                            Response.WriteLine("						</UL>")

                        End If
                    End If

                    ' Closes the per-procedure list. The procedure's LI needs no closing tag.
                    Response.WriteLine("				</UL>")

                End If

            Next
            ' Closes the Stored Procedures list, then the database node's list. The namespaces
            ' node below becomes the second top-level entry.
            Response.WriteLine("			</UL>")
            Response.WriteLine("	</UL>")

            ' The second top-level entry is labelled with the database name and " Namespaces"; for
            ' a database named Sales it reads "Sales Namespaces".
            Response.WriteLine("	<LI> <OBJECT type=""text/sitemap"">")
            Response.WriteLine("		<param name=""Name"" value=""" & Application.Database & " Namespaces"">")
            ' The namespaces node opens the fixed page Documentation/Namespace.htm.
            Response.WriteLine("		<param name=""Local"" value=""Documentation/Namespace.htm"">")
            Response.WriteLine("		</OBJECT>")
            ' This list holds every namespace node and stays open until just before the outermost
            ' list closes.
            Response.WriteLine("		<UL>")

            ' The first namespace node is the data classes namespace, whose page is the fixed
            ' Documentation/DataClasses.htm.
            Response.WriteLine("			<LI> <OBJECT type=""text/sitemap"">")
            ' Namespace labels come from GetNamespaceName with one key per namespace. The data
            ' classes key is read again for the Parameters and StoredProcedures labels. If that
            ' key yields MyData, the labels read "MyData namespace", "MyData.Parameters namespace"
            ' and "MyData.StoredProcedures namespace".
            Response.WriteLine("				<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & " namespace"">")
            Response.WriteLine("				<param name=""Local"" value=""Documentation/DataClasses.htm"">")
            Response.WriteLine("				</OBJECT>")
            ' Holds the fixed data-class entries plus the Parameters and StoredProcedures
            ' namespaces. It closes only after the StoredProcedures list.
            Response.WriteLine("				<UL>")
            ' These fixed entries use lower-case tags and an explicit </li>. HTML tag names are
            ' case-insensitive and the closing </li> is optional, so they parse like the
            ' upper-case entries around them. They are written the same way for every database.
            Response.WriteLine("					<li> <object type=""text/sitemap"">")
            Response.WriteLine("						<param name=""Name"" value=""Information Class"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Data_Classes/Information.htm"">")
            Response.WriteLine("						</object>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li> <object type=""text/sitemap"">")
            Response.WriteLine("						<param name=""Name"" value=""ConnectionType Enumeration"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Data_Classes/ConnectionType.htm"">")
            Response.WriteLine("						</object>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li> <object type=""text/sitemap"">")
            Response.WriteLine("						<param name=""Name"" value=""CustomException Exception"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Data_Classes/CustomException.htm"">")
            Response.WriteLine("						</object>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li> <object type=""text/sitemap"">")
            Response.WriteLine("						<param name=""Name"" value=""ErrorSource Enumeration"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Data_Classes/ErrorSource.htm"">")
            Response.WriteLine("						</object>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li> <object type=""text/sitemap"">")
            Response.WriteLine("						<param name=""Name"" value=""IParameter Interface"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Data_Classes/IParameter.htm"">")
            Response.WriteLine("						</object>")
            Response.WriteLine("					</li>")
            ' The six fixed entries come in the same order on every run and precede the Parameters
            ' namespace in the data classes list.
            Response.WriteLine("					<li> <object type=""text/sitemap"">")
            Response.WriteLine("						<param name=""Name"" value=""OlymarsInformation Attribute"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Data_Classes/OlymarsInformationAttribute.htm"">")
            Response.WriteLine("						</object>")
            Response.WriteLine("					</li>")


            ' The Parameters namespace is a sibling of the six fixed entries inside the data
            ' classes list.
            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
            Response.WriteLine("						<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Parameters namespace"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Data_Classes/Parameters.htm"">")
            Response.WriteLine("						</OBJECT>")
            ' One entry per procedure that passes the same filter as the Stored Procedures list.
            ' It is labelled with GetProperName(sp.Name, True) rather than the raw procedure name.
            Response.WriteLine("						<UL>")
            ' A second pass over Application.StoredProcedures with the same filter as the Stored
            ' Procedures list, so the same procedures appear here in the same order.
            For Each sp In Application.StoredProcedures
                If Not sp.MustBeIgnored And IsStoredProcedureOK(Application, Source, sp) Then
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    ' The label goes through GetProperName(sp.Name, True), while every page path
                    ' below still uses the raw sp.Name.
                    Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetProperName(sp.Name, True) & """>")
                    ' The Select below relies on FindRelatedTable having set spTable to the
                    ' procedure's kind, and uses the returned table only to build page paths.
                    ' Insert, Update, Delete and Select kinds open the matching how-to overview of
                    ' the related table. ComboBox, ListBox and CheckedListBox kinds also open the
                    ' Select overview. DropDownList and ListBoxWeb kinds open an overview under
                    ' Stored_Procedures named by GetSqlObjectName for that table and kind. Unknown
                    ' opens the overview named after the procedure itself, and it is the only
                    ' branch that does not read tableFrom. A kind with no Case here writes no
                    ' Local line, which leaves an entry with a label but no page.
                    tableFrom = FindRelatedTable(Application, sp, spTable)
                    Select Case spTable
                        Case CommonClass.SqlObjectType.SpInsert
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Tables/HowTo_Insert/" & tableFrom.Name & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpUpdate
                            ' Example: a procedure whose kind is SpUpdate and whose related table
                            ' is Orders opens
                            ' Documentation/Tables/HowTo_Update/Orders_Overview.htm, the page of
                            ' the Overview child under Update a record in the Orders How to.
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Tables/HowTo_Update/" & tableFrom.Name & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpDelete
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Tables/HowTo_Delete/" & tableFrom.Name & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpSelect
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Tables/HowTo_Select/" & tableFrom.Name & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpDisplay
                            ' SpDisplay, SpFull and SpSelectDisplay all share the Select overview
                            ' with SpSelect, so four kinds open the same page for a given table.
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Tables/HowTo_Select/" & tableFrom.Name & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpFull
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Tables/HowTo_Select/" & tableFrom.Name & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpSelectDisplay
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Tables/HowTo_Select/" & tableFrom.Name & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpRebuildIndexes
                            ' For these two kinds the overview sits under Stored_Procedures and is
                            ' named from the related table and the kind, not from sp.Name.
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Stored_Procedures/" & GetSqlObjectName(tableFrom, spTable, False) & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpDeleteDatabase
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Stored_Procedures/" & GetSqlObjectName(tableFrom, spTable, False) & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpNone
                            ' This is the same page the Stored Procedures list falls back to when
                            ' IsGeneratedStoredProcedure gives nothing: <procedure>_Overview.htm
                            ' under Stored_Procedures.
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Stored_Procedures/" & sp.Name & "_Overview.htm"">")
                    End Select
                    ' Written after the Select whichever Case ran, so the OBJECT is closed even
                    ' when no Case matched.
                    Response.WriteLine("								</OBJECT>")
                    ' This procedure's children: Members overview, then the C# and VB pages.
                    Response.WriteLine("								<UL>")

                    ' A Parameters entry's member page is _Param_Members; the matching child in
                    ' the StoredProcedures section opens _Sp_Members.
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("											<param name=""Name"" value=""Members overview"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Stored_Procedures/" & sp.Name & "_Param_Members.htm"">")
                    Response.WriteLine("										</OBJECT>")

                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("											<param name=""Name"" value=""Using Visual C# .NET"">")
                    ' The C# and VB children reuse the How to call pages from the procedure's node
                    ' under Stored Procedures.
                    Response.WriteLine("											<param name=""Local"" value=""Documentation/Stored_Procedures/" & sp.Name & "_CS.htm"">")
                    Response.WriteLine("										</OBJECT>")

                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("											<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("											<param name=""Local"" value=""Documentation/Stored_Procedures/" & sp.Name & "_VB.htm"">")
                    Response.WriteLine("										</OBJECT>")

                    ' Closes this procedure's children before the next procedure's LI.
                    Response.WriteLine("								</UL>")
                End If
            Next
            ' Closes the Parameters list. The StoredProcedures namespace follows as its sibling
            ' inside the data classes list.
            Response.WriteLine("						</UL>")

            ' The StoredProcedures namespace opens the fixed page
            ' Documentation/Data_Classes/StoredProcedures.htm.
            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
            Response.WriteLine("						<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".StoredProcedures namespace"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Data_Classes/StoredProcedures.htm"">")
            Response.WriteLine("						</OBJECT>")
            Response.WriteLine("						<UL>")
            ' A third pass with the same filter, so Parameters and StoredProcedures list the same
            ' procedures in the same order.
            For Each sp In Application.StoredProcedures
                If Not sp.MustBeIgnored And IsStoredProcedureOK(Application, Source, sp) Then
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetProperName(sp.Name, True) & """>")
                    ' Same lookup and the same choice of overview page as in the Parameters
                    ' section, with foreignSpTable receiving the kind. The two Select blocks are
                    ' identical, so both entries for one procedure open the same overview; a
                    ' change to one block needs the same change in the other.
                    tableFrom = FindRelatedTable(Application, sp, foreignSpTable)
                    Select Case foreignSpTable
                        Case CommonClass.SqlObjectType.SpInsert
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Tables/HowTo_Insert/" & tableFrom.Name & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpUpdate
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Tables/HowTo_Update/" & tableFrom.Name & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpDelete
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Tables/HowTo_Delete/" & tableFrom.Name & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpSelect
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Tables/HowTo_Select/" & tableFrom.Name & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpDisplay
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Tables/HowTo_Select/" & tableFrom.Name & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpFull
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Tables/HowTo_Select/" & tableFrom.Name & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpSelectDisplay
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Tables/HowTo_Select/" & tableFrom.Name & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpRebuildIndexes
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Stored_Procedures/" & GetSqlObjectName(tableFrom, foreignSpTable, False) & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpDeleteDatabase
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Stored_Procedures/" & GetSqlObjectName(tableFrom, foreignSpTable, False) & "_Overview.htm"">")
                        Case CommonClass.SqlObjectType.SpNone
                            Response.WriteLine("								<param name=""Local"" value=""Documentation/Stored_Procedures/" & sp.Name & "_Overview.htm"">")
                    End Select
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("								<UL>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    ' The label here is "Members Overview" with a capital O, unlike the Parameters
                    ' section, and it opens the _Sp_Members page instead of _Param_Members.
                    Response.WriteLine("										<param name=""Name"" value=""Members Overview"">")
                    Response.WriteLine("									<param name=""Local"" value=""Documentation/Stored_Procedures/" & sp.Name & "_Sp_Members.htm"">")
                    Response.WriteLine("									</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("											<param name=""Name"" value=""Using Visual C# .NET"">")
                    Response.WriteLine("											<param name=""Local"" value=""Documentation/Stored_Procedures/" & sp.Name & "_CS.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("											<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("											<param name=""Local"" value=""Documentation/Stored_Procedures/" & sp.Name & "_VB.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("								</UL>")
                End If
            Next
            ' Closes the StoredProcedures list; the data classes list that contains it is closed
            ' next.
            Response.WriteLine("						</UL>")


            ' Closes the data classes namespace list, after the Parameters and StoredProcedures
            ' namespaces it contains.
            Response.WriteLine("				</UL>")


            ' The Abstracts namespace, a sibling of the data classes namespace under the
            ' namespaces node.
            Response.WriteLine("			<LI> <OBJECT type=""text/sitemap"">")
            Response.WriteLine("				<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & " namespace"">")
            Response.WriteLine("				<param name=""Local"" value=""Documentation/Abstracts.htm"">")
            Response.WriteLine("				</OBJECT>")
            Response.WriteLine("				<UL>")
            For Each table In Application.Tables
                ' Same condition as the abstract class entry under each table's How to. And
                ' evaluates both sides here too.
                If table.HasPrimaryKey And Not (table.MustBeIgnored) Then
                    Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                    ' The label is the raw table name, the same label the table's node under
                    ' Tables uses.
                    Response.WriteLine("						<param name=""Name"" value=""" & table.Name & """>")
                    Response.WriteLine("						<param name=""Local"" value=""Documentation/AbstractClasses/" & table.Name & ".htm"">")
                    Response.WriteLine("						</OBJECT>")
                    ' Two children only, C# and VB, matching the abstract class entry under How
                    ' to.
                    Response.WriteLine("						<UL>")
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("									<param name=""Name"" value=""Using Visual C# .NET"">")
                    Response.WriteLine("									<param name=""Local"" value=""Documentation/AbstractClasses/" & table.Name & "_CS.htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("									<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("									<param name=""Local"" value=""Documentation/AbstractClasses/" & table.Name & "_VB.htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("						</UL>")
                End If
            Next
            ' Closes the Abstracts list.
            Response.WriteLine("				</UL>")


            Response.WriteLine("			<LI> <OBJECT type=""text/sitemap"">")
            ' The label reads the namespace name from its own key, SqlDataAdaptersNamespaceName.
            Response.WriteLine("				<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName") & " namespace"">")
            Response.WriteLine("				<param name=""Local"" value=""Documentation/SqlDataAdapters.htm"">")
            Response.WriteLine("				</OBJECT>")
            Response.WriteLine("				<UL>")
            For Each table In Application.Tables
                ' The same test as Abstracts, so both namespaces list the same tables in the same
                ' order.
                If table.HasPrimaryKey And Not (table.MustBeIgnored) Then
                    Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
                    ' The entry label comes from GetSqlDataAdapterClassName, while the page names
                    ' are still built from table.Name.
                    Response.WriteLine("						<param name=""Name"" value=""" & GetSqlDataAdapterClassName(Application, Source, table, False) & """>")
                    Response.WriteLine("						<param name=""Local"" value=""Documentation/SqlDataAdapters/HowTo_SqlDataAdapterClass_" & table.Name & ".htm"">")
                    Response.WriteLine("						</OBJECT>")
                    Response.WriteLine("						<UL>")
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("									<param name=""Name"" value=""Members overview"">")
                    Response.WriteLine("									<param name=""Local"" value=""Documentation/SqlDataAdapters/SqlDataAdapterClass_" & table.Name & "_Members.htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("									<param name=""Name"" value=""Using Visual C# .NET"">")
                    Response.WriteLine("									<param name=""Local"" value=""Documentation/SqlDataAdapters/HowTo_SqlDataAdapterClass_" & table.Name & "_CS.htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("									<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("									<param name=""Local"" value=""Documentation/SqlDataAdapters/HowTo_SqlDataAdapterClass_" & table.Name & "_VB.htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("						</UL>")

                End If
            Next
            ' Closes the SqlDataAdapters list.
            Response.WriteLine("				</UL>")

            ' The Windows namespace node. Its list holds the ComboBoxes, ListBoxes,
            ' CheckedListBoxes, DataGrids and Forms namespaces in that order.
            Response.WriteLine("			<LI> <OBJECT type=""text/sitemap"">")
            Response.WriteLine("				<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & " namespace"">")
            Response.WriteLine("				<param name=""Local"" value=""Documentation/Windows.htm"">")
            Response.WriteLine("				</OBJECT>")
            Response.WriteLine("				<UL>")

            ' Each Windows and Web control namespace lists the table-based objects first and the
            ' procedure-based ones second, under a single UL.
            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
            ' Each child namespace label appends a fixed suffix to the same WindowsNamespaceName
            ' value. If that key yields MyWin, this one reads "MyWin.ComboBoxes namespace".
            Response.WriteLine("						<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ComboBoxes namespace"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Windows_Objects/WinComboBoxes.htm"">")
            Response.WriteLine("						</OBJECT>")
            Response.WriteLine("						<UL>")
            For Each table In Application.Tables
                ' Table-based ComboBoxes need a single-column primary key, as in each table's How
                ' to.
                If table.HasPrimaryKey And table.PrimaryKeys.Count = 1 And Not (table.MustBeIgnored) Then
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    ' The label comes from GetWindowsWebStandardObjectName with WinComboBox, while
                    ' the page name is still the SpDisplay-based name used under How to. Label and
                    ' file name are therefore built separately.
                    Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, CommonClass.WindowsWebObject.WinComboBox, False) & """>")
                    Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & ".htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("								<UL>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_Members.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_CS.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_VB.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    ' Closes this table's children before the next table's entry.
                    Response.WriteLine("								</UL>")
                End If
            Next

            ' Procedure-based pages are named after the procedure, for example
            ' WinComboBox_<procedure>.htm, and labelled through GetWindowsWebCustomObjectName.
            For Each sp In Application.StoredProcedures
                If Not sp.MustBeIgnored And IsStoredProcedureOK(Application, Source, sp) Then
                    ' The returned table is not used here; only the kind left in sob matters.
                    FindRelatedTable(Application, sp, sob)
                    ' A procedure qualifies in either of two cases. Its kind is Unknown and it
                    ' returns a result set, or its kind is SelectSp, ListBox or CheckedListBox,
                    ' and then the result-set check is not consulted. The ComboBox, DropDownList,
                    ' ListBoxWeb, InsertSp, UpdateSp and DeleteSp kinds are never listed here. And
                    ' binds tighter than Or in Visual Basic, and the parentheses match that
                    ' grouping anyway. This differs from the per-procedure entries under Stored
                    ' Procedures, which offer a ComboBox for every procedure that returns a result
                    ' set, whatever its kind. The same test is used for the ListBoxes,
                    ' CheckedListBoxes, DropDownLists, Web ListBoxes and CheckBoxLists namespaces.
                    If (sob = sob.SpNone And StoredProcedureReturnsResultset(sp)) Or
                                (sob = sob.SpSelect Or sob = sob.SpFull Or sob = sob.SpSelectDisplay) Then

                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebCustomObjectName(Application, Source, sp, CommonClass.WindowsWebObject.WinComboBox, False) & """>")
                        ' The page name matches the procedure's ComboBox entry under Stored
                        ' Procedures, so both trees open WinComboBox_<procedure>.htm.
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & sp.Name & ".htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("								<UL>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & sp.Name & "_Members.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/ComboBoxes/WinComboBox_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("								</UL>")
                    End If
                End If
            Next
            ' Closes the ComboBoxes list, which holds both the table entries and the procedure
            ' entries.
            Response.WriteLine("						</UL>")

            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
            ' The ListBoxes namespace, a sibling of ComboBoxes.
            Response.WriteLine("						<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ListBoxes namespace"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Windows_Objects/WinListBoxes.htm"">")
            Response.WriteLine("						</OBJECT>")
            Response.WriteLine("						<UL>")

            For Each table In Application.Tables
                ' The three conditions come in a different order from the ComboBoxes test, but And
                ' evaluates all of them, so the result is the same.
                If Not table.MustBeIgnored And table.HasPrimaryKey And table.PrimaryKeys.Count = 1 Then
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, CommonClass.WindowsWebObject.WinListBox, False) & """>")
                    ' The same SpDisplay-based page name as the Windows ListBox entry under How
                    ' to.
                    Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & ".htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("								<UL>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_Members.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_CS.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_VB.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("								</UL>")
                End If
            Next

            For Each sp In Application.StoredProcedures
                If Not sp.MustBeIgnored And IsStoredProcedureOK(Application, Source, sp) Then
                    ' The kind is looked up again for this pass, and sob's value from the previous
                    ' pass is overwritten.
                    FindRelatedTable(Application, sp, sob)
                    ' Same qualifying test as for ComboBoxes.
                    If (sob = sob.SpNone And StoredProcedureReturnsResultset(sp)) Or
                                (sob = sob.SpSelect Or sob = sob.SpFull Or sob = sob.SpSelectDisplay) Then

                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebCustomObjectName(Application, Source, sp, CommonClass.WindowsWebObject.WinListBox, False) & """>")
                        ' WinListBox_<procedure>.htm, the page the procedure's ListBox entry under
                        ' Stored Procedures opens.
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & sp.Name & ".htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("								<UL>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & sp.Name & "_Members.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/ListBoxes/WinListBox_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("								</UL>")
                    End If
                End If
            Next
            ' Closes the ListBoxes list.
            Response.WriteLine("						</UL>")

            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
            ' The CheckedListBoxes namespace, a sibling of ListBoxes.
            Response.WriteLine("						<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".CheckedListBoxes namespace"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Windows_Objects/WinCheckedListBoxes.htm"">")
            Response.WriteLine("						</OBJECT>")
            Response.WriteLine("						<UL>")

            For Each table In Application.Tables
                ' The same single-key test as the ListBoxes pass.
                If Not table.MustBeIgnored And table.HasPrimaryKey And table.PrimaryKeys.Count = 1 Then
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, CommonClass.WindowsWebObject.WinCheckedListBox, False) & """>")
                    ' The same base name as the CheckedListBox entry under How to.
                    Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & ".htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("								<UL>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_Members.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_CS.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_VB.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("								</UL>")
                End If
            Next

            For Each sp In Application.StoredProcedures
                If Not sp.MustBeIgnored And IsStoredProcedureOK(Application, Source, sp) Then
                    ' The kind is looked up again for the CheckedListBoxes pass.
                    FindRelatedTable(Application, sp, sob)
                    ' Same qualifying test as for ComboBoxes.
                    If (sob = sob.SpNone And StoredProcedureReturnsResultset(sp)) Or
                                (sob = sob.SpSelect Or sob = sob.SpFull Or sob = sob.SpSelectDisplay) Then

                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebCustomObjectName(Application, Source, sp, CommonClass.WindowsWebObject.WinCheckedListBox, False) & """>")
                        ' WinCheckedListBox_<procedure>.htm, the page the procedure's
                        ' CheckedListBox entry under Stored Procedures opens.
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & sp.Name & ".htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("								<UL>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & sp.Name & "_Members.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("								</UL>")
                    End If
                End If
            Next
            ' Closes the CheckedListBoxes list.
            Response.WriteLine("						</UL>")

            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
            ' The Windows DataGrids namespace.
            Response.WriteLine("						<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".DataGrids namespace"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Windows_Objects/WinDataGrids.htm"">")
            Response.WriteLine("						</OBJECT>")
            Response.WriteLine("						<UL>")

            ' Windows DataGrids list every non-ignored table with a primary key, composite or not.
            For Each table In Application.Tables
                ' There is no key-count test here. A table with key (A, B) passes, although no
                ' Windows DataGrid entry is written under its How to.
                If table.HasPrimaryKey And Not (table.MustBeIgnored) Then
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, CommonClass.WindowsWebObject.WinDataGrid, False) & """>")
                    ' The SpSelect-based page name, as for the Windows DataGrid under How to.
                    Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & ".htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("								<UL>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & "_Members.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & "_CS.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & "_VB.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("								</UL>")
                End If
            Next

            For Each sp In Application.StoredProcedures
                If Not sp.MustBeIgnored And IsStoredProcedureOK(Application, Source, sp) Then
                    ' The kind is looked up again for the grid pass.
                    FindRelatedTable(Application, sp, sob)
                    ' Grids use a narrower test than the list controls: the SelectSp kind is left
                    ' out, so only Unknown procedures with a result set and the ListBox and
                    ' CheckedListBox kinds appear. The table-based grid entries above are already
                    ' named from the SelectSp object name. The Web Repeater, Web DataGrid and Web
                    ' DataList sections use this narrower test too.
                    If (sob = sob.SpNone And StoredProcedureReturnsResultset(sp)) Or
                                (sob = sob.SpFull Or sob = sob.SpSelectDisplay) Then

                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebCustomObjectName(Application, Source, sp, CommonClass.WindowsWebObject.WinDataGrid, False) & """>")
                        ' WinDataGrid_<procedure>.htm, the page opened by the procedure's Windows
                        ' DataGrid entry under Stored Procedures when that entry is written.
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & sp.Name & ".htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("								<UL>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & sp.Name & "_Members.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/DataGrids/WinDataGrid_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("								</UL>")
                    End If
                End If
            Next
            ' Closes the Windows DataGrids list.
            Response.WriteLine("						</UL>")

            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
            ' The Windows Forms namespace.
            Response.WriteLine("						<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".Forms namespace"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Windows_Objects/WinForms.htm"">")
            Response.WriteLine("						</OBJECT>")
            Response.WriteLine("						<UL>")
            ' The connection form entry is fixed and always comes first in the Forms list,
            ' whatever the tables.
            Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
            ' Label and page are fixed literals; no table name enters them.
            Response.WriteLine("								<param name=""Name"" value=""WinForm_DBConnection"">")
            Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/Forms/WinForm_DBConnection.htm"">")
            Response.WriteLine("								</OBJECT>")

            ' Windows Forms need a single-column key, matching the form entry under each table's
            ' How to.
            For Each table In Application.Tables
                ' The same single-key test as the form entry under How to.
                If Not table.MustBeIgnored And table.HasPrimaryKey And table.PrimaryKeys.Count = 1 Then
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, CommonClass.WindowsWebObject.WinForm, False) & """>")
                    ' table.Name-based pages, as under How to.
                    Response.WriteLine("								<param name=""Local"" value=""Documentation/Windows_Objects/Forms/" & table.Name & ".htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("								<UL>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/Forms/" & table.Name & "_Members.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/Forms/" & table.Name & "_CS.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Windows_Objects/Forms/" & table.Name & "_VB.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("								</UL>")
                End If
            Next
            ' Closes the Windows Forms list.
            Response.WriteLine("						</UL>")

            ' Closes the Windows namespace list; the Web namespace follows as its sibling.
            Response.WriteLine("				</UL>")

            ' The Web namespace node, a sibling of Windows. Its list holds DropDownLists,
            ' ListBoxes, Repeaters, CheckBoxLists, DataGrids, DataLists and Forms in that order.
            Response.WriteLine("			<LI> <OBJECT type=""text/sitemap"">")
            Response.WriteLine("				<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & " namespace"">")
            Response.WriteLine("				<param name=""Local"" value=""Documentation/Web.htm"">")
            Response.WriteLine("				</OBJECT>")
            Response.WriteLine("				<UL>")

            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
            ' Web child labels append their suffix to the WebNamespaceName value, the same key
            ' WebDataGridsOverview reads for its page header.
            Response.WriteLine("						<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DropDownLists namespace"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/WebDropDownLists.htm"">")
            Response.WriteLine("						</OBJECT>")
            Response.WriteLine("						<UL>")
            ' Web DropDownLists need a single-column key.
            For Each table In Application.Tables
                ' The single-key test.
                If Not table.MustBeIgnored And table.HasPrimaryKey And table.PrimaryKeys.Count = 1 Then
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, CommonClass.WindowsWebObject.WebDropDownList, False) & """>")
                    ' The SpDisplay-based name, as under How to.
                    Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & GetSqlObjectName(table, sob.SpDisplay, False) & ".htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("								<UL>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_Members.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_CS.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_VB.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("								</UL>")
                End If
            Next

            For Each sp In Application.StoredProcedures
                If Not sp.MustBeIgnored And IsStoredProcedureOK(Application, Source, sp) Then
                    ' The kind is looked up again for the DropDownLists pass.
                    FindRelatedTable(Application, sp, sob)
                    ' Same qualifying test as for ComboBoxes.
                    If (sob = sob.SpNone And StoredProcedureReturnsResultset(sp)) Or
                                (sob = sob.SpSelect Or sob = sob.SpFull Or sob = sob.SpSelectDisplay) Then

                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebCustomObjectName(Application, Source, sp, CommonClass.WindowsWebObject.WebDropDownList, False) & """>")
                        ' WebDropDownList_<procedure>.htm, the page the procedure's DropDownList
                        ' entry under Stored Procedures opens.
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & sp.Name & ".htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("								<UL>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & sp.Name & "_Members.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DropDownLists/WebDropDownList_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("								</UL>")
                    End If
                End If
            Next
            ' Closes the DropDownLists list.
            Response.WriteLine("						</UL>")

            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
            ' The Web ListBoxes namespace.
            Response.WriteLine("						<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".ListBoxes namespace"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/WebListBoxes.htm"">")
            Response.WriteLine("						</OBJECT>")
            Response.WriteLine("						<UL>")

            For Each table In Application.Tables
                ' The single-key test again.
                If Not table.MustBeIgnored And table.HasPrimaryKey And table.PrimaryKeys.Count = 1 Then
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, CommonClass.WindowsWebObject.WebListBox, False) & """>")
                    ' WebListBox_ plus the SpDisplay-based name in Web_Objects/ListBoxes.
                    Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & ".htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("								<UL>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_Members.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_CS.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_VB.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("								</UL>")
                End If
            Next

            For Each sp In Application.StoredProcedures
                If Not sp.MustBeIgnored And IsStoredProcedureOK(Application, Source, sp) Then
                    ' The kind is looked up again for the Web ListBoxes pass.
                    FindRelatedTable(Application, sp, sob)
                    ' Same qualifying test as for ComboBoxes.
                    If (sob = sob.SpNone And StoredProcedureReturnsResultset(sp)) Or
                                (sob = sob.SpSelect Or sob = sob.SpFull Or sob = sob.SpSelectDisplay) Then

                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebCustomObjectName(Application, Source, sp, CommonClass.WindowsWebObject.WebListBox, False) & """>")
                        ' WebListBox_<procedure>.htm.
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & sp.Name & ".htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("								<UL>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & sp.Name & "_Members.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/ListBoxes/WebListBox_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("								</UL>")
                    End If
                End If
            Next
            ' Closes the Web ListBoxes list.
            Response.WriteLine("						</UL>")

            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
            ' The Repeaters namespace.
            Response.WriteLine("						<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Repeaters namespace"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/WebRepeaters.htm"">")
            Response.WriteLine("						</OBJECT>")
            Response.WriteLine("						<UL>")

            ' Web Repeaters list every non-ignored table with a primary key, composite included,
            ' as the grids do.
            For Each table In Application.Tables
                ' Any primary key passes, composite included.
                If table.HasPrimaryKey And Not (table.MustBeIgnored) Then
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, CommonClass.WindowsWebObject.WebRepeater, False) & """>")
                    ' The SpSelect-based name, as under How to.
                    Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & GetSqlObjectName(table, sob.SpSelect, False) & ".htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("								<UL>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & GetSqlObjectName(table, sob.SpSelect, False) & "_Members.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & GetSqlObjectName(table, sob.SpSelect, False) & "_CS.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & GetSqlObjectName(table, sob.SpSelect, False) & "_VB.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("								</UL>")
                End If
            Next

            For Each sp In Application.StoredProcedures
                If Not sp.MustBeIgnored And IsStoredProcedureOK(Application, Source, sp) Then
                    ' The kind is looked up again for the Repeaters pass.
                    FindRelatedTable(Application, sp, sob)
                    ' Same narrower test as Windows DataGrids, without the SelectSp kind.
                    If (sob = sob.SpNone And StoredProcedureReturnsResultset(sp)) Or
                                (sob = sob.SpFull Or sob = sob.SpSelectDisplay) Then

                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebCustomObjectName(Application, Source, sp, CommonClass.WindowsWebObject.WebRepeater, False) & """>")
                        ' WebRepeater_<procedure>.htm, the page the procedure's Web Repeater entry
                        ' under Stored Procedures opens when it is written.
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & sp.Name & ".htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("								<UL>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & sp.Name & "_Members.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/Repeaters/WebRepeater_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("								</UL>")
                    End If
                End If
            Next
            ' Closes the Repeaters list.
            Response.WriteLine("						</UL>")

            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
            ' The CheckBoxLists namespace.
            Response.WriteLine("						<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".CheckBoxLists namespace"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/WebCheckBoxLists.htm"">")
            Response.WriteLine("						</OBJECT>")
            Response.WriteLine("						<UL>")
            ' Web CheckBoxLists need a single-column key.
            For Each table In Application.Tables
                ' The single-key test.
                If Not table.MustBeIgnored And table.HasPrimaryKey And table.PrimaryKeys.Count = 1 Then
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, CommonClass.WindowsWebObject.WebCheckBoxList, False) & """>")
                    ' The SpDisplay-based name, as under How to.
                    Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & GetSqlObjectName(table, sob.SpDisplay, False) & ".htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("								<UL>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_Members.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_CS.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & GetSqlObjectName(table, sob.SpDisplay, False) & "_VB.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("								</UL>")
                End If
            Next

            For Each sp In Application.StoredProcedures
                If Not sp.MustBeIgnored And IsStoredProcedureOK(Application, Source, sp) Then
                    ' The kind is looked up again for the CheckBoxLists pass.
                    FindRelatedTable(Application, sp, sob)
                    ' Same qualifying test as for ComboBoxes.
                    If (sob = sob.SpNone And StoredProcedureReturnsResultset(sp)) Or
                                (sob = sob.SpSelect Or sob = sob.SpFull Or sob = sob.SpSelectDisplay) Then

                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebCustomObjectName(Application, Source, sp, CommonClass.WindowsWebObject.WebCheckBoxList, False) & """>")
                        ' WebCheckBoxList_<procedure>.htm.
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & sp.Name & ".htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("								<UL>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & sp.Name & "_Members.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/CheckBoxLists/WebCheckBoxList_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("								</UL>")
                    End If
                End If
            Next
            ' Closes the CheckBoxLists list.
            Response.WriteLine("						</UL>")

            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
            ' The Web DataGrids namespace. Its page file, WebDataGrids.htm under Web_Objects, is
            ' the file name that WebDataGridsOverview_GetName ends with.
            Response.WriteLine("						<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataGrids namespace"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/WebDataGrids.htm"">")
            Response.WriteLine("						</OBJECT>")
            Response.WriteLine("						<UL>")
            ' Web DataGrids list every non-ignored table with a primary key.
            For Each table In Application.Tables
                ' Any primary key passes here. WebDataGridsOverview lists only tables with a
                ' single-column key, so a composite-key table appears in this list but has no row
                ' on that page.
                If table.HasPrimaryKey And Not (table.MustBeIgnored) Then
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, CommonClass.WindowsWebObject.WebDataGrid, False) & """>")
                    ' The same SpSelect-based name the rows of WebDataGridsOverview link to.
                    Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & ".htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("								<UL>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & "_Members.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & "_CS.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & GetSqlObjectName(table, sob.SpSelect, False) & "_VB.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("								</UL>")
                End If
            Next
            For Each sp In Application.StoredProcedures
                If Not sp.MustBeIgnored And IsStoredProcedureOK(Application, Source, sp) Then
                    ' The kind is looked up again. WebDataGridsOverview chooses procedures by a
                    ' different test: it excludes the SpSelect and SpDisplay kinds and requires a
                    ' result set.
                    FindRelatedTable(Application, sp, sob)
                    ' Same narrower test as Windows DataGrids, without the SelectSp kind.
                    If (sob = sob.SpNone And StoredProcedureReturnsResultset(sp)) Or
                                (sob = sob.SpFull Or sob = sob.SpSelectDisplay) Then

                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebCustomObjectName(Application, Source, sp, CommonClass.WindowsWebObject.WebDataGrid, False) & """>")
                        ' WebDataGrid_<procedure>.htm, the page the procedure rows of
                        ' WebDataGridsOverview link to.
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & sp.Name & ".htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("								<UL>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & sp.Name & "_Members.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DataGrids/WebDataGrid_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("								</UL>")
                    End If
                End If
            Next
            ' Closes the Web DataGrids list.
            Response.WriteLine("						</UL>")

            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
            ' The DataLists namespace.
            Response.WriteLine("						<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataLists namespace"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/WebDataLists.htm"">")
            Response.WriteLine("						</OBJECT>")
            Response.WriteLine("						<UL>")

            ' Web DataLists list every non-ignored table with a primary key.
            For Each table In Application.Tables
                ' Any primary key passes, as for the Web DataGrids.
                If table.HasPrimaryKey And Not (table.MustBeIgnored) Then
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, CommonClass.WindowsWebObject.WebDataList, False) & """>")
                    ' The SpSelect-based name, as under How to.
                    Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & GetSqlObjectName(table, sob.SpSelect, False) & ".htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("								<UL>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & GetSqlObjectName(table, sob.SpSelect, False) & "_Members.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & GetSqlObjectName(table, sob.SpSelect, False) & "_CS.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & GetSqlObjectName(table, sob.SpSelect, False) & "_VB.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("								</UL>")
                End If
            Next

            For Each sp In Application.StoredProcedures
                If Not sp.MustBeIgnored And IsStoredProcedureOK(Application, Source, sp) Then
                    ' The kind is looked up again for the DataLists pass.
                    FindRelatedTable(Application, sp, sob)
                    ' Same narrower test as Windows DataGrids, without the SelectSp kind.
                    If (sob = sob.SpNone And StoredProcedureReturnsResultset(sp)) Or
                                (sob = sob.SpFull Or sob = sob.SpSelectDisplay) Then

                        Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebCustomObjectName(Application, Source, sp, CommonClass.WindowsWebObject.WebDataList, False) & """>")
                        ' WebDataList_<procedure>.htm.
                        Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & sp.Name & ".htm"">")
                        Response.WriteLine("								</OBJECT>")
                        Response.WriteLine("								<UL>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Members overview"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & sp.Name & "_Members.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual C# .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & sp.Name & "_CS.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                        Response.WriteLine("										<param name=""Name"" value=""Using Visual Basic .NET"">")
                        Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/DataLists/WebDataList_" & sp.Name & "_VB.htm"">")
                        Response.WriteLine("										</OBJECT>")
                        Response.WriteLine("								</UL>")
                    End If
                End If
            Next
            ' Closes the DataLists list.
            Response.WriteLine("						</UL>")

            Response.WriteLine("					<LI> <OBJECT type=""text/sitemap"">")
            ' The Web Forms namespace, the last child of the Web namespace.
            Response.WriteLine("						<param name=""Name"" value=""" & GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Forms namespace"">")
            Response.WriteLine("						<param name=""Local"" value=""Documentation/Web_Objects/WebForms.htm"">")
            Response.WriteLine("						</OBJECT>")
            Response.WriteLine("						<UL>")
            ' Web Forms need a single-column key. Each qualifying table gets two sibling entries
            ' here, the form and the form list.
            For Each table In Application.Tables
                ' The single-key test.
                If Not table.MustBeIgnored And table.HasPrimaryKey And table.PrimaryKeys.Count = 1 Then
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("								<param name=""Name"" value=""" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, CommonClass.WindowsWebObject.WebForm, False) & """>")
                    ' The form page is named from table.Name, as under How to.
                    Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/Forms/" & table.Name & ".htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("								<UL>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""How to install and reuse this Web Form"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/Forms/" & table.Name & "_Members.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("								</UL>")

                    ' The form list entry follows the form as its sibling, not as its child.
                    Response.WriteLine("							<LI> <OBJECT type=""text/sitemap"">")
                    ' This label is built directly as "WebFormList_" plus the table name, not
                    ' through GetWindowsWebStandardObjectName.
                    Response.WriteLine("								<param name=""Name"" value=""WebFormList_" & table.Name & """>")
                    ' The FormLists folder, named from table.Name, as under How to.
                    Response.WriteLine("								<param name=""Local"" value=""Documentation/Web_Objects/FormLists/" & table.Name & ".htm"">")
                    Response.WriteLine("								</OBJECT>")
                    Response.WriteLine("								<UL>")
                    Response.WriteLine("									<LI> <OBJECT type=""text/sitemap"">")
                    Response.WriteLine("										<param name=""Name"" value=""How to install and reuse this Web Form"">")
                    Response.WriteLine("										<param name=""Local"" value=""Documentation/Web_Objects/FormLists/" & table.Name & "_Members.htm"">")
                    Response.WriteLine("										</OBJECT>")
                    Response.WriteLine("								</UL>")
                End If
            Next
            ' Closes the Web Forms list.
            Response.WriteLine("						</UL>")

            ' Closes the Web namespace list.
            Response.WriteLine("				</UL>")

            ' Closes the namespaces list, then the outermost list opened at the top of the file.
            Response.WriteLine("		</UL>")
            ' The outermost list, opened before the database node. Every UL opened since must
            ' already be closed by this point.
            Response.WriteLine("</UL>")
            ' BODY and HTML close on one line, ending the file on success.
            Response.WriteLine("</BODY></HTML>")
        Catch e As Exception
            ' Output from the Catch follows whatever part of the tree was already written.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            ' The short message comes first, then e.ToString with the exception type and stack
            ' trace.
            Response.WriteLine(e.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            ' The full exception text, including the stack trace.
            Response.WriteLine(e.ToString)

            ' In design mode the error is shown in a message box and the method then returns
            ' normally. Otherwise the exception is thrown on to the caller, after the report above
            ' has been written.
            If Source.DesignMode Then
                ' The message box blocks until it is dismissed; the method then returns without
                ' rethrowing.
                MessageBox.Show(e.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Passes the failure on to the caller once the report has been written.
                Throw e
            End If
        End Try
    End Sub

End Class
