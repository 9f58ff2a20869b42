Partial Public Class BRIVOBEXBaseForm_Material
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public and WithEvents, so outside code that replaces this strip also moves this class's
    ''' Handles-bound handlers to the new strip.
    ''' </summary>
    Public WithEvents StatusStrip1 As BRIVOBEXStatusStrip

    ' Declare the error logger. 

End Class
