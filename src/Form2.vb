''' <summary>
''' Dialog with the options for the delimiter between x, y and z in the XYZ file. The OK button
''' closes it with DialogResult.OK.
''' </summary>
Public Class Form2

End Class
