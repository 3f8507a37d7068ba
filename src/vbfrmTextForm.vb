''' <summary>
''' Text window: HsFindAllset writes all settings and loaded bells into TextRTBox.
''' </summary>
Public Class vbfrmTextForm
End Class
