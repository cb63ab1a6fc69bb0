Imports System.IO
Imports System.Xml
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a group's sample batch file as OlymarsBatch.exe does, on a copy of the sample, and reads
''' what it wrote.
''' </summary>
Public Class SampleRun
    Public ReadOnly Folder As String
    Public ReadOnly ExitCode As Integer
    Public ReadOnly Log As String

    ''' <param name="editDatabase">changes the copied database description before the run</param>
    ''' <param name="parameters">dynamic parameters to set, as name, value pairs</param>
    Public Sub New(group As String, editDatabase As Action(Of XmlDocument), ParamArray parameters As String())
        Folder = Path.Combine(Path.GetTempPath(), "olymars-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Dim sample = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample")
        For Each sampleFile In Directory.GetFiles(sample)
            IO.File.Copy(sampleFile, Path.Combine(Folder, Path.GetFileName(sampleFile)))
        Next
        If editDatabase IsNot Nothing Then Edit("Sample.xml", editDatabase)
        Edit(group & ".batch.xml",
             Sub(batch)
                 For i = 0 To parameters.Length - 1 Step 2
                     CType(batch.SelectSingleNode("//Parameter[@Name='" & parameters(i) & "']"), XmlElement).SetAttribute("Value", parameters(i + 1))
                 Next
             End Sub)
        Dim console = New StringWriter()
        Dim out = System.Console.Out
        System.Console.SetOut(console)
        Try
            ExitCode = OlymarsUtility.BatchMode.RunInBatchMode(Path.Combine(Folder, group & ".batch.xml"))
        Finally
            System.Console.SetOut(out)
        End Try
        Log = console.ToString()
        Folder = Path.Combine(Folder, "output", group)
    End Sub

    Sub Edit(fileName As String, change As Action(Of XmlDocument))
        Dim document = New XmlDocument()
        document.Load(Path.Combine(Folder, fileName))
        change(document)
        document.Save(Path.Combine(Folder, fileName))
    End Sub

    ''' <summary>Adds an extended property to an object of a database description.</summary>
    Public Shared Sub AddProperty(owner As XmlNode, name As String, value As String)
        Dim element = owner.OwnerDocument.CreateElement("ExtendedProperty")
        element.SetAttribute("Name", name)
        element.SetAttribute("Value", value)
        owner.PrependChild(element)
    End Sub

    ''' <summary>The text of an output file, by its relative path with "\" or "/".</summary>
    Public Function File(relativePath As String) As String
        Return IO.File.ReadAllText(Path.Combine(Folder, relativePath.Replace("\"c, "/"c)))
    End Function

    Public Function Exists(relativePath As String) As Boolean
        Return IO.File.Exists(Path.Combine(Folder, relativePath.Replace("\"c, "/"c)))
    End Function

    ''' <summary>The database description as the run left it.</summary>
    Public Function Database() As XmlDocument
        Dim document = New XmlDocument()
        document.Load(Path.Combine(Folder, "..", "..", "Sample.xml"))
        Return document
    End Function
End Class
