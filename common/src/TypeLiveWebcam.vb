Imports System.Drawing
Imports System.Runtime.Serialization

<DataContract(Namespace:="Z")>
Public Class TypeLiveWebcam
    ''' <summary>
    ''' The webcam image is serialized whole into every payload.
    ''' </summary>
    <DataMember()> Public Property ImageBitmap As Bitmap
End Class
