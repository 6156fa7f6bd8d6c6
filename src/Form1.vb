' Builds a list of 1,800 Animal objects (six per pass, 300 passes) and passes it to an
' NDocs.Generator along with two XML file names. Two other buttons open those files with the
' shell's default program. Any exception from building or generating is shown in a message box.
Imports NDocs
Public Class Animal
    Public Name As String
    Public Weight As Integer
    ''' <summary>
    ''' The parameters are untyped, so n and w are Object and are converted on assignment to the
    ''' String and Integer fields.
    ''' </summary>
    Public Sub New(ByVal n, ByVal w)
        Name = n
        Weight = w
    End Sub
    Public Overrides Function ToString() As String
        ' Produces text such as "Tiger [ 300 kg]".
        Return Name & " [ " & Weight & " kg]"
    End Function

End Class
Public Class Form1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim lst As New List(Of Object)

            For i = 1 To 300

                lst.Add(New Animal("Elephant", 1000))
                lst.Add(New Animal("Tiger", 300))
                lst.Add(New Animal("Crocodile", 250))
                lst.Add(New Animal("Dog", 40))
                lst.Add(New Animal("Chicken", 1))
                lst.Add(New Animal("Dragon", 10000))
            Next

            Dim Gen As New NDocs.Generator
            ' References are filled in before Generate is called with both file names and the
            ' list.
            Gen.References.Add("WindowsApplication2.exe")
            Gen.Generate("xmlfile2.xml", "final2.xml", lst)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim p As New ProcessStartInfo
        p.UseShellExecute = True
        p.FileName = "xmlfile2.xml"
        Process.Start(p)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim p As New ProcessStartInfo
        p.UseShellExecute = True
        p.FileName = "final2.xml"
        Process.Start(p)
    End Sub
End Class
