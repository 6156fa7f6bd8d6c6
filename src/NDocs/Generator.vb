Namespace Global.NDocs
    ''' <summary>
    ''' Turns a template, the output document written as a Visual Basic XML literal whose
    ''' &lt;%= %&gt; holes read Data, into that document.
    ''' </summary>
    Public Class Generator
        ''' <summary>Assemblies that the template's code may use, besides the framework's.</summary>
        Public References As New List(Of String)

        Public Sub Generate(ByVal templateFile As String, ByVal outputFile As String, ByVal Data As List(Of Object))
            Dim program = WindowsApplication2.My.Resources.programtemplate.Replace("{0}", System.IO.File.ReadAllText(templateFile))
            Dim source = WindowsApplication2.My.Resources.MainProgramTemplate.Replace("{0}", program)
            Dim parameters As New System.CodeDom.Compiler.CompilerParameters(References.ToArray())
            parameters.ReferencedAssemblies.AddRange({"System.dll", "System.Core.dll", "System.Xml.dll", "System.Xml.Linq.dll"})
            parameters.GenerateInMemory = True
            Dim results = New Microsoft.VisualBasic.VBCodeProvider().CompileAssemblyFromSource(parameters, source)
            If results.Errors.HasErrors Then
                Throw New Exception(String.Join(Environment.NewLine, results.Errors.Cast(Of Object)))
            End If
            results.CompiledAssembly.GetType("NDocsProgram").GetMethod("Run").Invoke(Nothing, {Data}).Save(outputFile)
        End Sub
    End Class
End Namespace
