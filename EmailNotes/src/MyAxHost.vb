Imports System.Drawing.Design


''' <summary>
''' Subclassed to reach AxHost's protected GetIPictureDispFromPicture.
''' </summary>
Public Class MyAxHost
  Inherits System.Windows.Forms.AxHost

  Public Sub New()
    MyBase.New("{59EE46BA-677D-4d20-BF10-8D8067CB8B33}")
  End Sub

  ''' <summary>
  ''' Converts a .NET image into a COM IPictureDisp.
  ''' </summary>
  Public Function IPictureDispFromImage(ByVal Image As System.Drawing.Image) As stdole.IPictureDisp
    Dim IlColDisp As stdole.IPictureDisp
    IlColDisp = DirectCast(GetIPictureDispFromPicture(Image), stdole.IPictureDisp)
    Return IlColDisp
  End Function

End Class
