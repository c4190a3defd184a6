' Builds Windows Forms hosts for a WebBrowser. The control fills its parent and navigates only
' when given a non-empty target. The form overloads add that control to a new form, optionally as
' an MDI child, and then maximize and show it before returning it.
Imports System.Windows.Forms
Namespace IxtatoHtml
Public Class htmlBrowser
    Public Overloads Shared Function retornarFormBrowser() As Form
        Return retornarFormBrowser(String.Empty)
    End Function
    Public Overloads Shared Function retornarFormBrowser(strAlvo As String) As Form
        Return retornarFormBrowser(strAlvo, Nothing)
    End Function
    Public Overloads Shared Function retornarFormBrowser(strAlvo As String, ByRef mdiForm As Form) As Form
        Dim RetVal As New Form
        ' mdiForm is passed ByRef but only read; passing Nothing leaves the form top-level.
        If IsNothing(mdiForm) = False Then RetVal.MdiParent = mdiForm
        RetVal.Controls.Add(retornarWebControl(strAlvo))
        With RetVal
            .WindowState = FormWindowState.Maximized
            .Show()
        End With
        Return RetVal
    End Function

    Public Overloads Shared Function retornarWebControl() As WebBrowser
        Return retornarWebControl(String.Empty)
    End Function
    Public Overloads Shared Function retornarWebControl(strAlvo As String) As WebBrowser
        Dim RetVal As New WebBrowser
        RetVal.Dock = DockStyle.Fill
        If strAlvo <> String.Empty Then RetVal.Navigate(strAlvo)
        Return RetVal
    End Function
End Class
End Namespace
