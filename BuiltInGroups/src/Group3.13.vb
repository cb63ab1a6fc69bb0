' Emits, through Response, a VBScript that removes this database's generated assemblies from the
' Visual Studio .NET PublicAssemblies folder. The script asks the user which Visual Studio .NET
' version to target, looks up that version's PublicAssemblies folder in the registry, and deletes
' the .dll, .pdb and .xml files of the main assembly and its four companion assemblies. Any
' exception while writing is reported in both the template status and the generated output.
Imports System
Imports System.IO

Imports Olymars.Executor
Imports Olymars.SqlDbScan

Imports System.Xml
Imports System.Xml.XPath
Imports System.Windows.Forms

Partial Public Class Group3

    ' this template unpublishes an assembly
    Public Sub UnpublishAssembly()
        Try
            ' The success message is set before any output is written; the Catch block replaces it
            ' if writing fails.
            Source.CurrentTemplate.ExecutionStatusMessage = "The vbs file was successfully generated."
            
            Response.WriteLine("Option Explicit")
            Response.WriteLine("")
            Response.WriteLine("Dim Response")
            Response.WriteLine("Dim vbYesNoCancel")
            Response.WriteLine("Dim vbQuestion")
            Response.WriteLine("Dim vbCancel")
            Response.WriteLine("Dim vbCrLf")
            Response.WriteLine("")
            ' The script declares its own MsgBox values: 3 (Yes/No/Cancel buttons) plus 32
            ' (question icon) gives 35 for the dialog style, and 2 is the value MsgBox returns for
            ' Cancel.
            Response.WriteLine("vbYesNoCancel = 3")
            Response.WriteLine("vbQuestion = 32")
            Response.WriteLine("vbCancel = 2")
            Response.WriteLine("vbCrLf = Chr(13) + Chr(10)")
            Response.WriteLine("")
            Response.WriteLine("Response = MsgBox(""Do you want to target the latest version of the .NET Framework and Visual Studio .NET?"" & vbCrLf & vbCrLf & ""Yes = .NET Framework 1.1 & VS .NET 2003"" & vbCrLf & ""No = .NET Framework 1.0 & VS .NET 2002"" & vbCrLf & ""Cancel = No change will be made"", vbYesNoCancel + vbQuestion, ""Which .NET version you want to use ?"")")
            Response.WriteLine("")
            ' Cancel ends the script before DoTheWork runs, so nothing is read or deleted.
            Response.WriteLine("If Response = vbCancel Then WScript.Quit")
            Response.WriteLine("")
            ' The MsgBox result is passed to DoTheWork, where 6 (Yes) selects the 7.1 registry key
            ' and 7 (No) selects the 7.0 key.
            Response.WriteLine("DoTheWork Response")
            Response.WriteLine("WScript.Echo ""Your assemblies were successfully unreferenced from Visual Studio.NET!""")
            Response.WriteLine("")
            Response.WriteLine("Sub DoTheWork (ByVal Response)")
            Response.WriteLine("")
            Response.WriteLine(vbTab + "Dim PublicAssembliesPath")
            Response.WriteLine(vbTab + "Dim WSHShell")
            Response.WriteLine(vbTab + "Dim fso")
            Response.WriteLine(vbTab + "Dim vbYes")
            Response.WriteLine(vbTab + "Dim vbNo")
            Response.WriteLine("")
            Response.WriteLine(vbTab + "vbYes = 6")
            Response.WriteLine(vbTab + "vbNo = 7")
            Response.WriteLine("")
            Response.WriteLine(vbTab + "If Response = vbYes Then")
            Response.WriteLine("")
            ' A key path ending in a backslash makes RegRead return the key's default value, which
            ' is the folder path. That string then replaces the key path held in the same
            ' variable.
            Response.WriteLine(vbTab + vbTab + "PublicAssembliesPath = ""HKLM\SOFTWARE\Microsoft\VisualStudio\7.1\AssemblyFolders\PublicAssemblies\""")
            Response.WriteLine("")
            Response.WriteLine(vbTab + "ElseIf Response = vbNo Then")
            Response.WriteLine("")
            Response.WriteLine(vbTab + vbTab + "PublicAssembliesPath = ""HKLM\SOFTWARE\Microsoft\VisualStudio\7.0\AssemblyFolders\PublicAssemblies\""")
            Response.WriteLine("")
            Response.WriteLine(vbTab + "End If")
            Response.WriteLine("")
            Response.WriteLine(vbTab + "Set WSHShell = WScript.CreateObject(""WScript.Shell"")")
            ' On Error Resume Next lets a failed RegRead fall through to the Err.Number check,
            ' where it is reported as Visual Studio .NET not being installed.
            Response.WriteLine(vbTab + "On Error Resume Next")
            Response.WriteLine(vbTab + "PublicAssembliesPath = WSHShell.RegRead(PublicAssembliesPath)")
            Response.WriteLine(vbTab + "Set WSHShell = Nothing")
            Response.WriteLine("")
            Response.WriteLine(vbTab + "If Err.Number <> 0 Then")
            Response.WriteLine("")
            Response.WriteLine(vbTab + vbTab + "WScript.Echo ""Visual Studio .NET is not installed on this computer.""")
            Response.WriteLine(vbTab + vbTab + "WScript.Quit")
            Response.WriteLine("")
            Response.WriteLine(vbTab + "End If")
            Response.WriteLine("")
            ' Err.Clear drops the lookup's error state before the deletions. Resume Next stays on,
            ' so a missing file does not stop the remaining deletions, and the success echo still
            ' appears.
            Response.WriteLine(vbTab + "Err.Clear")
            Response.WriteLine(vbTab + "On Error Resume Next")
            Response.WriteLine(vbTab + "Set fso = CreateObject(""Scripting.FileSystemObject"")")
            ' Every path is built from the folder read above plus the name from GetProperName. For
            ' a name such as Sales, this block deletes Sales.dll, then Sales.Forms.dll,
            ' Sales.BusinessComponents.dll, Sales.TreeNodeFactory.dll and Sales.ObjectSpace.dll,
            ' each with its .pdb and .xml. The True argument to DeleteFile also removes read-only
            ' files.
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.dll"", True")
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.pdb"", True")
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.xml"", True")
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.Forms.dll"", True")
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.Forms.pdb"", True")
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.Forms.xml"", True")
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.BusinessComponents.dll"", True")
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.BusinessComponents.pdb"", True")
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.BusinessComponents.xml"", True")
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.TreeNodeFactory.dll"", True")
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.TreeNodeFactory.pdb"", True")
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.TreeNodeFactory.xml"", True")
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.ObjectSpace.dll"", True")
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.ObjectSpace.pdb"", True")
            Response.WriteLine(vbTab + "fso.DeleteFile PublicAssembliesPath + ""\" + BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) + """.ObjectSpace.xml"", True")
            ' The errors raised by the deletions are cleared, and On Error Goto 0 restores normal
            ' error handling before the Sub returns.
            Response.WriteLine(vbTab + "Set fso = Nothing")
            Response.WriteLine(vbTab + "Err.Clear")
            Response.WriteLine(vbTab + "On Error Goto 0")
            Response.WriteLine("")
            Response.WriteLine("End Sub")
        Catch ex As Exception
            ' The Failed status and the exception message replace the success message set at the
            ' start.
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Failed
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            ' The error text is also written into the generated output, so the produced file shows
            ' the failure even when nothing else reports it.
            Response.WriteLine
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(ex.Message)
            Response.WriteLine
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(ex.ToString)
            
            ' In design mode the exception is shown in a dialog and handled here. In any other
            ' mode it is passed on to the caller.
            If Source.DesignMode = True Then
                System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' A bare Throw rethrows the same exception with its original stack trace, after
                ' the status and output have already been updated.
                Throw
            End If
        End Try
    End Sub
    
End Class
