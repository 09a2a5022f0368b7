''' <summary>
''' Dialog with the options for the delimiter between x, y and z in the XYZ file. The OK button
''' closes it with DialogResult.OK. Comma is ticked at first, so OK always gives a delimiter; the
''' caller tests comma first, so any other ticked option wins over it.
''' </summary>
Public Class Form2

End Class
