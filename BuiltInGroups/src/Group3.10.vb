' Writes, through Response, the text of a VBScript that asks which Visual Studio .NET version to
' target, connects to that version's DTE object and deletes eight toolbox tabs whose names begin
' with Application.Database. The success message is set before any output is written, and the
' Catch block replaces it with the Failed status and the exception's message if generation throws.
' The exception is then also written into the output, after whatever script lines were already
' emitted. A second function returns a fixed folder-and-file name ending in .vbs.
Imports System
Imports System.Windows.Forms
Imports System.ComponentModel.Design
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Imports Olymars.SqlDbScan

Partial Public Class Group3

    ''' <summary>
    ''' Emits the script one WriteLine per line; the order of the emitted lines is the order
    ''' VBScript will run them, with the two Subs placed after the top-level code that calls them.
    ''' </summary>
    Public Sub UncustomizeVSToolBoxWindows()
        Try
            ' Set first so it stands unless a later WriteLine throws, in which case the Catch
            ' block overwrites it.
            Source.CurrentTemplate.ExecutionStatusMessage = "The vbs file was successfully generated."

            Response.WriteLine("Option Explicit")
            Response.WriteLine("")
            Response.WriteLine("Dim Response")
            Response.WriteLine("Dim vbYesNoCancel")
            Response.WriteLine("Dim vbQuestion")
            Response.WriteLine("Dim vbCancel")
            Response.WriteLine("Dim vbCrLf")
            Response.WriteLine("")
            ' These values match the standard MsgBox codes: 3 shows Yes/No/Cancel buttons, 32 adds
            ' the question icon, and 2 is the value returned for Cancel.
            Response.WriteLine("vbYesNoCancel = 3")
            Response.WriteLine("vbQuestion = 32")
            Response.WriteLine("vbCancel = 2")
            Response.WriteLine("vbCrLf = Chr(13) + Chr(10)")
            Response.WriteLine("")
            ' MsgBox returns 6 for Yes, 7 for No or 2 for Cancel; DoTheWork turns 6 or 7 into a
            ' ProgID.
            Response.WriteLine("Response = MsgBox(""Do you want to target the latest version of the .NET Framework and Visual Studio .NET?"" & vbCrLf & vbCrLf & ""Yes = .NET Framework 1.1 & VS .NET 2003"" & vbCrLf & ""No = .NET Framework 1.0 & VS .NET 2002"" & vbCrLf & ""Cancel = No change will be made"", vbYesNoCancel + vbQuestion, ""Which .NET version you want to use ?"")")
            Response.WriteLine("")
            ' Cancel ends the script before any Visual Studio object is looked up or created.
            Response.WriteLine("If Response = vbCancel Then WScript.Quit")
            Response.WriteLine("")
            Response.WriteLine("DoTheWork Response")
            Response.WriteLine("WScript.Echo ""Visual Studio.NET toolbox was successfully uncustomized!""")
            Response.WriteLine("")
            Response.WriteLine("Sub DoTheWork (ByVal Response)")
            Response.WriteLine("")
            Response.WriteLine("	Dim myDTE")
            Response.WriteLine("	Dim objToolbox")
            Response.WriteLine("	Dim colTbxTabs")
            Response.WriteLine("	Dim objTab")
            Response.WriteLine("	Dim vsWindowKindToolbox")
            Response.WriteLine("	Dim TabName")
            Response.WriteLine("	Dim windows")
            Response.WriteLine("	Dim visibleState")
            Response.WriteLine("	Dim autoHidesState")
            Response.WriteLine("	Dim vbYes")
            Response.WriteLine("	Dim vbNo")
            Response.WriteLine("	Dim ProgID")
            Response.WriteLine("")
            Response.WriteLine("	vbYes = 6")
            Response.WriteLine("	vbNo = 7")
            Response.WriteLine("")
            ' Only 6 or 7 can arrive here, because Cancel already quit the script, so ProgID is
            ' always set before GetObject uses it.
            Response.WriteLine("	If Response = vbYes Then")
            Response.WriteLine("")
            Response.WriteLine("		ProgID = ""VisualStudio.DTE.7.1""")
            Response.WriteLine("")
            Response.WriteLine("	ElseIf Response = vbNo Then")
            Response.WriteLine("")
            Response.WriteLine("		ProgID = ""VisualStudio.DTE.7""")
            Response.WriteLine("")
            Response.WriteLine("	End If")
            Response.WriteLine("	")
            ' The GUID string is the key passed to myDTE.Windows.Item to find the toolbox window.
            Response.WriteLine("	vsWindowKindToolbox = ""{B1E99781-AB81-11D0-B683-00AA00A3EE26}"" ")
            Response.WriteLine("	")
            ' GetObject raises an error when no instance is running, so errors are suppressed here
            ' and the script falls back to CreateObject. If both attempts fail, it reports that
            ' Visual Studio is missing and quits.
            Response.WriteLine("	On Error Resume Next")
            Response.WriteLine("	Set myDTE = GetObject(,ProgID)")
            Response.WriteLine("")
            Response.WriteLine("	If myDTE Is Nothing Then")
            Response.WriteLine("		Set myDTE = WScript.CreateObject(ProgID)")
            Response.WriteLine("	End If")
            Response.WriteLine("")
            Response.WriteLine("	If myDTE Is Nothing Then")
            Response.WriteLine("		WScript.Echo ""Visual Studio .NET is not installed on this computer.""")
            Response.WriteLine("		WScript.Quit	")
            Response.WriteLine("	End If")
            Response.WriteLine("")
            ' Clearing the error and restoring normal error handling means failures after this
            ' point stop the script instead of passing silently.
            Response.WriteLine("	Err.Clear")
            Response.WriteLine("	On Error Goto 0")
            Response.WriteLine("")
            ' The toolbox window's Visible and AutoHides states are saved, and the window is shown
            ' and pinned, before its Object is read; the saved states are put back after the
            ' deletions.
            Response.WriteLine("	Set windows = myDTE.Windows.Item(vsWindowKindToolbox)")
            Response.WriteLine("	visibleState = windows.Visible")
            Response.WriteLine("	autoHidesState = windows.AutoHides")
            Response.WriteLine("	windows.Visible = True")
            Response.WriteLine("	windows.AutoHides = False")
            Response.WriteLine("	")
            Response.WriteLine("	Set objToolbox = windows.Object")
            Response.WriteLine("	Set colTbxTabs = objToolbox.ToolBoxTabs")
            Response.WriteLine("")
            Response.WriteLine("	'***************************************************************************")
            ' The doubled quotes make the emitted line hold a VBScript string literal. For
            ' example, a database named Shop produces TabName = "Shop Custom WinDataGrids".
            Response.WriteLine("	TabName = """ & Application.Database & " Custom WinDataGrids""")
            Response.WriteLine("	DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine("	'***************************************************************************")
            Response.WriteLine("	TabName = """ & Application.Database & " Custom WinCheckedListBoxes""")
            Response.WriteLine("	DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine("	'***************************************************************************")
            Response.WriteLine("	TabName = """ & Application.Database & " Custom WinListBoxes""")
            Response.WriteLine("	DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine("	'***************************************************************************")
            Response.WriteLine("	TabName = """ & Application.Database & " Custom WinComboBoxes""")
            Response.WriteLine("	DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine("	'***************************************************************************")
            Response.WriteLine("	TabName = """ & Application.Database & " Standard WinDataGrids""")
            Response.WriteLine("	DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine("	'***************************************************************************")
            Response.WriteLine("	TabName = """ & Application.Database & " Standard WinCheckedListBoxes""")
            Response.WriteLine("	DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine("	'***************************************************************************")
            Response.WriteLine("	TabName = """ & Application.Database & " Standard WinListBoxes""")
            Response.WriteLine("	DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine("	'***************************************************************************")
            Response.WriteLine("	TabName = """ & Application.Database & " Standard WinComboBoxes""")
            Response.WriteLine("	DeleteTab colTbxTabs, TabName")
            Response.WriteLine("	")
            Response.WriteLine("	windows.Visible = visibleState")
            Response.WriteLine("	windows.AutoHides = autoHidesState")
            Response.WriteLine("")
            Response.WriteLine("End Sub")
            Response.WriteLine("")
            ' Errors are ignored around the delete, so a tab that does not exist is skipped and
            ' the remaining DeleteTab calls still run.
            Response.WriteLine("Sub DeleteTab (colTbxTabs, TabName)")
            Response.WriteLine("")
            Response.WriteLine("	On Error Resume Next")
            Response.WriteLine("	colTbxTabs.Item(TabName).Delete()")
            Response.WriteLine("	Err.Clear")
            Response.WriteLine("	On Error Goto 0	")
            Response.WriteLine("")
            Response.WriteLine("End Sub")


        Catch ex As Exception

            ' Marks the template as failed and keeps the exception's message as its status text.
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Failed
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            ' The error banner, message and full exception text are appended after any script
            ' lines already written, so the output holds both.
            Response.WriteLine()

            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")

            Response.WriteLine(ex.Message)

            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(ex.ToString())

            ' In design mode the error is shown in a message box and not propagated; otherwise
            ' Throw rethrows it with its original stack trace.
            If Source.DesignMode Then
                MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Returns a constant name in which the backslash separates a folder part from the .vbs file
    ''' name.
    ''' </summary>
    Public Function CustomizeVSToolBoxWeb_GetName() As String

        Return "Visual Studio .NET\Customize ToolBox (Web).vbs"

    End Function

End Class
