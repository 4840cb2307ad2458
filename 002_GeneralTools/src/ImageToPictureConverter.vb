''' <summary>
''' Subclasses AxHost only to reach its shared GetIPictureDispFromPicture, turning a .NET Image into
''' an IPictureDisp; the private constructor prevents instances.
''' </summary>
Public NotInheritable Class ImageToPictureConverter
    Inherits System.Windows.Forms.AxHost
    Private Sub New()
        MyBase.New(Nothing)
    End Sub

    Public Shared Function Convert(ByVal image As System.Drawing.Image) As stdole.IPictureDisp
        Return System.Windows.Forms.AxHost.GetIPictureDispFromPicture(image)
    End Function

End Class
