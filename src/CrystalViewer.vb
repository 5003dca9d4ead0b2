''' <summary>
''' Form whose Load handler is empty, so loading it runs no setup.
''' </summary>
Public Class CrystalViewer

#Region "Load"
    Private Sub CrystalViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
#End Region

End Class
