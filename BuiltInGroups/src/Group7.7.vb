' Emits ready-made HTML fragments for generated documentation pages and builds the file path for a
' stored procedure's Visual Basic page. The two private helpers each write a fixed snippet line by
' line through Response: a styled comment block, then code that switches on
' ParameterInfo.ErrorSource and prints the matching exception. One helper renders the snippet as
' C#, the other as Visual Basic. They take no input and read no shared state, so every call writes
' the same text, and where it lands in the page depends only on when the caller invokes it.
Imports Olymars.SqlDbScan
Imports System.String


Partial Public Class Group7

#Region "Private Helper Methods"

    ''' <summary>
    ''' Writes the C# version of the error-handling sample, one line of output per call. The output
    ''' is meant to be read in a browser: each line ends in &lt;br&gt; so the browser breaks the
    ''' line there. Leading &amp;nbsp; entities carry the visible indentation, because HTML
    ''' collapses ordinary spaces. The vbTab prefixes only indent the generated HTML source and do
    ''' not show on the page.
    ''' </summary>
    Private Sub CSErrorHandling()
        ' Opens a div with the FixedComment class, which wraps the explanatory comment lines that
        ' follow. It is closed again before the sample code starts.
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
        ' The doubled quotes are Visual Basic's escape for a quote character, so the page shows
        ' "Parameter" in single double-quotes.
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;// At this level, an exception has occured. Every ""Parameter""<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;// object implements the same interface which is IParameter.<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;// We can get back this interface and find out exactly what<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;// kind of error has occured and at what level of the <br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;// process this exception occured.<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
        ' A bare <br> writes an empty line, which separates the comment block from the code.
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        ' Param appears only as text inside the emitted sample. It is not read or referenced by
        ' this method.
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;IParameter ParameterInfo = Param;<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        ' Every ErrorSource case below follows the same shape: a case label, a Console.WriteLine
        ' of the exception, then break. Adding a new source means copying all three lines plus the
        ' blank spacer line.
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;switch (ParameterInfo.ErrorSource) {<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        ' Indentation uses four &nbsp; per level: four for the switch, eight for each case, twelve
        ' for its body.
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;case ErrorSource.ConnectionInitialization:<br>")
        ' Every case except Other prints ParameterInfo.SqlException.
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(ParameterInfo.SqlException.ToString());<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;break;<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;case ErrorSource.ParametersSetting:<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(ParameterInfo.SqlException.ToString());<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;break;<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;case ErrorSource.ConnectionOpening:<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(ParameterInfo.SqlException.ToString());<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;break;<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;case ErrorSource.QueryExecution:<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(ParameterInfo.SqlException.ToString());<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;break;<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;case ErrorSource.ParametersRetrieval:<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(ParameterInfo.SqlException.ToString());<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;break;<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;case ErrorSource.Other:<br>")
        ' For Other, the sample prints OtherException rather than SqlException.
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(ParameterInfo.OtherException.ToString());<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;break;<br>")
        ' The closing brace goes back to the four-space level of the switch line.
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;}<br>")
    End Sub

    ''' <summary>
    ''' Writes the Visual Basic version of the same sample. The sequence of cases and the
    ''' indentation scheme match CSErrorHandling: four &amp;nbsp; for Select Case, eight for each
    ''' Case, twelve for its body. The language-specific parts differ: comment lines start with an
    ''' apostrophe, the variable is declared with Dim ... As, and there are no break lines, because
    ''' a Visual Basic Case does not fall through. A change to the case list should be made in both
    ''' helpers so the two pages stay in step.
    ''' </summary>
    Private Sub VBErrorHandling()
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
        ' The apostrophe is Visual Basic's comment marker, in place of // in the C# version.
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' At this level, an exception has occured. Every ""Parameter""<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' object implements the same interface which is IParameter.<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' We can get back this interface and find out exactly what<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' kind of error has occured and at what level of the<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' process this exception occured.<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;Dim ParameterInfo As IParameter = Param<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;Select Case ParameterInfo.ErrorSource<br>")
        ' The spacer lines in this version carry four &nbsp; before the <br>, unlike the bare <br>
        ' spacers in the C# helper.
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Case ErrorSource.ConnectionInitialization<br>")
        ' A blank line, instead of break, marks the end of each Case body.
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(ParameterInfo.SqlException.ToString())<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Case ErrorSource.ParametersSetting<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(ParameterInfo.SqlException.ToString())<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Case ErrorSource.ConnectionOpening<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(ParameterInfo.SqlException.ToString())<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Case ErrorSource.QueryExecution<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(ParameterInfo.SqlException.ToString())<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Case ErrorSource.ParametersRetrieval<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(ParameterInfo.SqlException.ToString())<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Case ErrorSource.Other<br>")
        ' As in the C# sample, only the Other case prints OtherException.
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Console.WriteLine(ParameterInfo.OtherException.ToString())<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;End Select")
        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;<br>")
    End Sub

#End Region

#Region "Partial Methods"

    ''' <summary>
    ''' Builds the relative path of a stored procedure's Visual Basic documentation page. It joins a
    ''' fixed folder prefix, a backslash, the procedure's Name and the suffix _VB.htm. For example,
    ''' a procedure named GetOrders gives
    ''' Documentation\Documentation\Stored_Procedures\GetOrders_VB.htm. Passing Nothing for
    ''' StoredProcedure throws NullReferenceException when Name is read.
    ''' </summary>
    Public Function StoredProcedureVB_GetName(ByVal StoredProcedure As StoredProcedure) As String
        ' The separators are backslashes, so the result is a Windows-style path. Name is inserted
        ' as it stands, with no escaping or trimming.
        Return "Documentation\Documentation\Stored_Procedures" + "\" + StoredProcedure.Name + "_VB.htm"
    End Function

#End Region

End Class
