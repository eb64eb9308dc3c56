' Fills the about box with the product name and version read from the assembly info through
' WindowsFormsApplicationBase, plus the driver description and version that callers put in two
' fields. Load also sets the caption. SetText rebuilds only the description text, so it can
' refresh the driver lines after the fields change. The OK button closes the form.
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.IO
Namespace HID_TestHarness_CS
Public NotInheritable Class frmAbout
    ''' <summary>
    ''' Must be set before Load or SetText runs to show up; a field left as Nothing joins in as
    ''' empty text.
    ''' </summary>
    Friend DriverDescription As String
    Friend DriverVersion As String

    Public Sub frmAbout_Load(ByVal sender As Object, ByVal e As EventArgs)
        Dim ApplicationTitle As String

        ' If the assembly has a title specified, use it.
        If New WindowsFormsApplicationBase().Info.Title <> "" Then
            ' Each Info access builds a new WindowsFormsApplicationBase, but every one reads the
            ' same assembly attributes.
            ApplicationTitle = New WindowsFormsApplicationBase().Info.Title
        Else
            ' If not, use the executable's file name.
            ApplicationTitle = Path.GetFileNameWithoutExtension(New WindowsFormsApplicationBase().Info.AssemblyName)
        End If

        ' A title of "Harness" gives the caption "About Harness".
        Me.Text = String.Format("About {0}", ApplicationTitle)

        TextBoxDescription.Text = "Application Title: " & New WindowsFormsApplicationBase().Info.ProductName & vbCrLf & _
                                  String.Format("Application Version {0}", New WindowsFormsApplicationBase().Info.Version.ToString()) & vbCrLf & vbCrLf & _
                                  "Driver Title: " & DriverDescription & vbCrLf & _
                                  "Driver Version: " & DriverVersion
    End Sub

    ''' <summary>
    ''' Builds the same description text as Load but leaves the caption alone.
    ''' </summary>
    Friend Sub SetText()
        TextBoxDescription.Text = "Application Title: " & New WindowsFormsApplicationBase().Info.ProductName & vbCrLf & _
                          String.Format("Application Version {0}", New WindowsFormsApplicationBase().Info.Version.ToString()) & vbCrLf & vbCrLf & _
                          "Driver Title: " & DriverDescription & vbCrLf & _
                          "Driver Version: " & DriverVersion
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

End Class
End Namespace
