' Stand-in for Microsoft.VisualBasic.Compatibility.VB6.Support, which this machine lacks: the
' pictures that the MapWinGIS stand-in hands out are already System.Drawing images.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support
        Public Function IPictureDispToImage(ByVal pict As Object) As System.Drawing.Image
            Return CType(pict, System.Drawing.Image)
        End Function
    End Module

End Namespace
