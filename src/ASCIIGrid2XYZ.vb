''' <summary>
''' Form with two converters that read the same six-line grid header and then the cell values, one
''' row after another from the top row down.
''' </summary>
Public Class ASCIIGrid2XYZ
    Private Sub Start_1_Click(sender As System.Object, e As System.EventArgs) Handles Start_1.Click
        ' The loops call Application.DoEvents, so the form stays disabled to stop a second click
        ' from starting another conversion while one is running.
        Me.Enabled = False 'Disable the Form
        ' A read or write error, such as a grid body with fewer values than the header declares,
        ' goes to CloseFiles, which reports it, closes the files and enables the form again.
        On Error GoTo CloseFiles
        Dim x0, x1, y1, cellsize, y0 As Double 'x0 is the xllcorner, y0 is the yllcorner
        Dim i, k, nrows, ncols As Integer
        Dim delimiter, tosavex, tosavey, tosavez As String
        Dim nodata, elev As Double
        Dim OFD As New OpenFileDialog 'Create an OpenFileDialog
        Dim file_number, out_file_number As Integer
        Dim outdata As String
        Dim sfd As New SaveFileDialog
        Dim result As DialogResult

        'Form constructor
        Dim Form2Display As New Form2

        'Make a dialog box to select the ASCII grid file to read
        OFD.Filter = "All recognized files|*.asc;|ASCII files (*.asc)|*.asc|All files (*.*)|*.*"
        OFD.FilterIndex = 1
        OFD.RestoreDirectory = True
        If OFD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim fname As String = OFD.FileName
            If fname Is Nothing Then
            Else
                'Make a dialog box to select the XYZ file to create
                sfd.Filter = "xyz files (*.xyz)|*.xyz|All files (*.*)|*.*"
                sfd.FilterIndex = 2
                sfd.RestoreDirectory = True
                If sfd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Dim sname As String = sfd.FileName
                    If sname Is Nothing Then
                        MsgBox("There was a problem with the file header. File not converted")
                    Else
                        'Open ascii file for reading
                        file_number = FreeFile()
                        ' LockWrite lets other programs read the grid but not write to it while it
                        ' is open.
                        FileOpen(file_number, fname, OpenMode.Input, OpenAccess.Read, OpenShare.LockWrite)
                        'Read ncols
                        Input(file_number, outdata)
                        ' The header must appear in this exact order: ncols, nrows, xllcorner,
                        ' yllcorner, cellsize, nodata_value. The keyword match is case-sensitive.
                        ' Input reads the whole line "ncols    4" as one field, and Val of the
                        ' text after the keyword skips the spaces and gives 4.
                        If Mid(outdata, 1, 5) = "ncols" Then
                            ncols = Val(Mid(outdata, 6, Len(outdata) - 5))
                            'Read nrows
                            Input(file_number, outdata)
                            If Mid(outdata, 1, 5) = "nrows" Then
                                nrows = Val(Mid(outdata, 6, Len(outdata) - 5))
                                'Read the easting in lower left corner
                                Input(file_number, outdata)
                                If Mid(outdata, 1, 9) = "xllcorner" Then
                                    x0 = Val(Mid(outdata, 10, Len(outdata) - 9))
                                    'Read the northing in lower left corner
                                    Input(file_number, outdata)
                                    If Mid(outdata, 1, 9) = "yllcorner" Then
                                        y0 = Val(Mid(outdata, 10, Len(outdata) - 9))
                                        'Read the cellsize
                                        Input(file_number, outdata)
                                        If Mid(outdata, 1, 8) = "cellsize" Then
                                            cellsize = Val(Mid(outdata, 9, Len(outdata) - 8))
                                            'Read the value of nodata (absence of data, set a
                                            'condition not to write absence of data in xyz file)
                                            Input(file_number, outdata)
                                            ' This is the only keyword accepted in two spellings.
                                            ' Other mixes of case fail the header check.
                                            If (Mid(outdata, 1, 12) = "nodata_value") Or (Mid(outdata, 1, 12) = "NODATA_value") Then
                                                nodata = Val(Mid(outdata, 13, Len(outdata) - 12))

                                                'End of the header, now read and import the data
                                                'Setting parameters for the progress bar
                                                ProgressBar1.Minimum = 0
                                                ' Maximum equals nrows, so setting Value to the row
                                                ' index 1..nrows always stays inside the bar's
                                                ' range.
                                                ProgressBar1.Maximum = nrows
                                                'Show the form (form called "from2", displays the different
                                                'options for the delimiter between x y and z. Using a sub
                                                ' to define the variable delimiter)
                                                result = Form2Display.ShowDialog
                                                ' If the dialog is not closed with OK, nothing is
                                                ' converted and no file is written. If more than one
                                                ' option is checked, the last test that matches wins.
                                                If result = DialogResult.OK Then
                                                    If Form2Display.comma.Checked Then delimiter = ","
                                                    If Form2Display.semicolon.Checked Then delimiter = ";"
                                                    If Form2Display.tab.Checked Then delimiter = vbTab
                                                    If Form2Display.space.Checked Then delimiter = " "
                                                End If
                                                Form2Display.Dispose()
                                                If result <> DialogResult.OK Then GoTo CloseFiles
                                                'First open the file for writing
                                                out_file_number = FreeFile()
                                                ' Output mode replaces any existing file with this
                                                ' name.
                                                FileOpen(out_file_number, sname, OpenMode.Output, OpenAccess.Write, OpenShare.LockWrite)

                                                'Code to read the body of the ASCII grid file (as a loop)
                                                For i = 1 To nrows
                                                    'Set the progress bar to advance by one unit
                                                    ProgressBar1.Value = i
                                                    'Refresh the progress bar on the form
                                                    Application.DoEvents()
                                                    'Calculate the northing of the grid cell
                                                    y1 = y0 + (nrows - i + 0.5) * cellsize
                                                    ' Rows run from the top down, so row i has its
                                                    ' centre at yllcorner + (nrows - i + 0.5) *
                                                    ' cellsize. With yllcorner 0, cellsize 10 and nrows
                                                    ' 3, row 1 gives 25 and row 3 gives 5.
                                                    For k = 1 To ncols
                                                        ' Each call reads the next number wherever it sits,
                                                        ' so line breaks in the body do not have to fall
                                                        ' after exactly ncols values.
                                                        Input(file_number, elev)
                                                        ' Cells exactly equal to the header's nodata value
                                                        ' are skipped, so the output can have fewer than
                                                        ' nrows * ncols lines.
                                                        If elev <> nodata Then
                                                            'Calculate the easting of the grid cell
                                                            x1 = x0 + (k - 0.5) * cellsize
                                                            ' The easting is the cell centre: xllcorner 100 and
                                                            ' cellsize 10 give 105 for k = 1. Str always uses a
                                                            ' period for decimals and puts a leading space
                                                            ' before positive numbers, which Trim removes. A
                                                            ' comma delimiter therefore cannot clash with the
                                                            ' decimal point.
                                                            tosavex = Trim(Str(x1))
                                                            tosavey = Trim(Str(y1))
                                                            tosavez = Trim(Str(elev))
                                                            PrintLine(out_file_number, tosavex & delimiter & tosavey & delimiter & tosavez)
                                                        End If
                                                    Next k
                                                Next i

                                                'Close all open files
                                                FileClose(file_number)
                                                FileClose(out_file_number)
                                                MsgBox("File successfully converted.") ' Give the user some feedback
                                                ProgressBar1.Value = 0 ' Set progress bar to 0
                                            Else
                                                'if the third element is not "nodata_value" (not found, give
                                                'an error message and do not convert
                                                MsgBox("There was a problem with the file header. File not converted")
                                            End If
                                        Else
                                            'if the second elemen is not "cellsize" (not found, give
                                            'an error message and do not convert
                                            MsgBox("There was a problem with the file header. File not converted")
                                        End If
                                    Else
                                        'if the second elemen is not "yllcorner" (not found, give
                                        'an error message and do not convert
                                        MsgBox("There was a problem with the file header. File not converted")
                                    End If
                                Else
                                    'if the second elemen is not "xllcorner" (not found, give
                                    'an error message and do not convert
                                    MsgBox("There was a problem with the file header. File not converted")
                                End If
                            Else
                                'if the second elemen is not "nrows" (not found, give
                                'an error message and do not convert
                                MsgBox("There was a problem with the file header. File not converted")
                            End If
                        Else
                            'if the first element is not "ncols" (not found, give
                            'an error message and do not convert
                            MsgBox("There was a problem with the file header. File not converted")
                        End If
                    End If
                Else
                    MsgBox("There was a problem with the file header. File not converted")
                End If
            End If
        End If
        ' Reached after success, cancel, every header error and every read or write error, so the
        ' files are closed and the form is enabled again on all of these paths.
CloseFiles:
        If Err.Number <> 0 Then MsgBox(Err.Description & " File not converted")
        FileClose()
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Writes the grid as raw 32-bit values to the .bil file and the georeferencing to a .hdr file
    ''' with the same base name.
    ''' </summary>
    Private Sub Start_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Start_2.Click
        'In this subroutine, the .asc is read and transformed into a .bil
        'and two files are written: The .bil contains the numerical information
        'while the .hdr contains the geographical information

        Me.Enabled = False 'Disable the Form
        ' Read and write errors go to CloseFiles, as in Start_1_Click.
        On Error GoTo CloseFiles
        ' x0 and y0 hold the lower-left corner, not a cell centre.
        Dim x0, y0, cellsize As Double
        Dim ncols, nrows As Integer
        Dim xhdrname As String 'Name of the BIL header file
        Dim nodata As Double
        Dim OFD As New OpenFileDialog 'Create an OpenFileDialog
        Dim file_number, bil_file_number, xbil, ybil As Integer
        Dim outdata As String
        Dim sfd As New SaveFileDialog


        'Make a dialog box to select the ASCII file to read
        OFD.Filter = "All recognized files|*.asc;|ASCII files (*.asc)|*.asc|All files (*.*)|*.*"
        OFD.FilterIndex = 1
        OFD.RestoreDirectory = True
        If OFD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim fname As String = OFD.FileName
            If fname Is Nothing Then
            Else
                'Make a dialog box to select the BIL file to create
                sfd.Filter = "bil files (*.bil)|*.bil|All files (*.*)|*.*"
                sfd.FilterIndex = 2
                sfd.RestoreDirectory = True
                If sfd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Dim sname As String = sfd.FileName
                    If sname Is Nothing Then
                        MsgBox("There was a problem with the file header. File not converted")
                    Else
                        'Open ascii file for reading
                        'Read ncols
                        file_number = FreeFile()
                        FileOpen(file_number, fname, OpenMode.Input, OpenAccess.Read, OpenShare.LockWrite)
                        Input(file_number, outdata)
                        If Mid(outdata, 1, 5) = "ncols" Then
                            ncols = Val(Mid(outdata, 6, Len(outdata) - 5))
                            'Read nrows
                            Input(file_number, outdata)
                            If Mid(outdata, 1, 5) = "nrows" Then
                                nrows = Val(Mid(outdata, 6, Len(outdata) - 5))
                                'Read the easting in lower left corner
                                Input(file_number, outdata)
                                If Mid(outdata, 1, 9) = "xllcorner" Then
                                    x0 = Val(Mid(outdata, 10, Len(outdata) - 9))
                                    'Read the northing in lower left corner
                                    Input(file_number, outdata)
                                    If Mid(outdata, 1, 9) = "yllcorner" Then
                                        y0 = Val(Mid(outdata, 10, Len(outdata) - 9))
                                        'Read the cellsize
                                        Input(file_number, outdata)
                                        If Mid(outdata, 1, 8) = "cellsize" Then
                                            cellsize = Val(Mid(outdata, 9, Len(outdata) - 8))
                                            'Read the value of nodata (absence of data, set a
                                            'condition not to write absence of data in xyz file)
                                            Input(file_number, outdata)
                                            If (Mid(outdata, 1, 12) = "nodata_value") Or (Mid(outdata, 1, 12) = "NODATA_value") Then
                                                nodata = Val(Mid(outdata, 13, Len(outdata) - 12))
                                                ' If the bil file was given the .bil extension, then
                                                ' set the hdr file name with the above extension
                                                ' without changing the bil file name (the user knows
                                                ' what she wants). This is done just in case numbers
                                                ' are also given for the extension
                                                If Mid(sname, Len(sname) - 3, 4) <> ".bil" Then
                                                    sname = sname + ".bil"
                                                End If
                                                ' If the bil file was not given the .bil extension,
                                                ' the hdr file will have the name that stops before
                                                ' the first .bil extension. In this case, it will be
                                                ' added automatically (first .bil, then .hdr).
                                                ' Anyway quite rare to have two bil extensions in
                                                ' the files and a folder.
                                                xhdrname = Mid(sname, 1, Len(sname) - 4) + ".hdr"

                                                'End of the header, now read and write the data
                                                'and the header of the bil file
                                                'First open the file for writing (two files, one for
                                                'the header, the other for the data)
                                                bil_file_number = FreeFile()
                                                ' Binary mode starts writing at byte 1.
                                                FileOpen(bil_file_number, sname, OpenMode.Binary, OpenAccess.Write, OpenShare.LockWrite)
                                                'Setting parameters for the progress bar
                                                ProgressBar1.Minimum = 0
                                                ProgressBar1.Maximum = nrows

                                                'Code to read the .asc (as a loop) and store the 32
                                                'bit values in an array
                                                Dim elevMatrix(ncols - 1, nrows - 1) As Single
                                                ' The matrix is indexed (column, row), both
                                                ' zero-based, and is filled in the order the rows
                                                ' appear in the file, top row first.
                                                For ybil = 1 To nrows
                                                    'Set the progress bar to advance by one unit
                                                    ProgressBar1.Value = ybil
                                                    'Refresh the progress bar on the form
                                                    Application.DoEvents()
                                                    For xbil = 1 To ncols
                                                        Dim elev As Double
                                                        ' Nodata cells are stored as ordinary values. The
                                                        ' NODATA line in the header is what marks them.
                                                        Input(file_number, elev)
                                                        ' Storing into Single narrows each Double to 32
                                                        ' bits, which matches NBITS 32. Digits beyond about
                                                        ' seven significant figures are lost.
                                                        elevMatrix(xbil - 1, ybil - 1) = elev
                                                    Next xbil
                                                Next ybil

                                                'Close all open files and write the array to the bil
                                                'file (i.e. the numerical part)
                                                FileClose(file_number)
                                                ' With ArrayIsDynamic left at its default of False,
                                                ' no array descriptor is written, so the file holds
                                                ' only ncols * nrows * 4 bytes. For example, 100 by
                                                ' 50 cells give 20000 bytes.
                                                FilePut(bil_file_number, elevMatrix)
                                                FileClose(bil_file_number)

                                                'Write the header of the bil
                                                bil_file_number = FreeFile()
                                                ' Output mode replaces any existing header file with
                                                ' this name.
                                                FileOpen(bil_file_number, xhdrname, OpenMode.Output, OpenAccess.Write, OpenShare.LockWrite)
                                                PrintLine(bil_file_number, "BYTEORDER      I")
                                                PrintLine(bil_file_number, "LAYOUT         BIL")
                                                PrintLine(bil_file_number, "NROWS          " & nrows)
                                                PrintLine(bil_file_number, "NCOLS          " & ncols)
                                                PrintLine(bil_file_number, "NBANDS         1")
                                                PrintLine(bil_file_number, "NBITS          32")
                                                PrintLine(bil_file_number, "PIXELTYPE      FLOAT")
                                                ' One band of 4-byte values makes each row ncols * 4
                                                ' bytes long, so 100 columns give 400. With a single
                                                ' band, the band row and total row sizes are equal.
                                                PrintLine(bil_file_number, "BANDROWBYTES   " & ncols * 4)
                                                PrintLine(bil_file_number, "TOTALROWBYTES  " & ncols * 4)
                                                PrintLine(bil_file_number, "BANDGAPBYTES   0")
                                                ' The & operator converts with the current culture,
                                                ' whereas Str on the following lines always writes a
                                                ' period.
                                                PrintLine(bil_file_number, "NODATA         " & nodata)
                                                ' ULXMAP and ULYMAP give the centre of the
                                                ' upper-left cell. With xllcorner 100, yllcorner 0,
                                                ' cellsize 10 and nrows 3, they are 105 and 25.
                                                PrintLine(bil_file_number, "ULXMAP         " & Str(x0 + 0.5 * cellsize))
                                                PrintLine(bil_file_number, "ULYMAP         " & Str(y0 + cellsize * (nrows - 0.5)))
                                                PrintLine(bil_file_number, "XDIM           " & Str(cellsize))
                                                PrintLine(bil_file_number, "YDIM           " & Str(cellsize))
                                                FileClose(bil_file_number)

                                                MsgBox("File successfully converted.") ' Give the user some feedback
                                                ProgressBar1.Value = 0 ' Set progress bar to 0

                                            Else
                                                'if the third element is not "nodata_value" (not found, give
                                                'an error message and do not convert
                                                MsgBox("There was a problem with the file header. File not converted")
                                            End If
                                        Else
                                            'if the second elemen is not "cellsize" (not found, give
                                            'an error message and do not convert
                                            MsgBox("There was a problem with the file header. File not converted")
                                        End If
                                    Else
                                        'if the second elemen is not "yllcorner" (not found, give
                                        'an error message and do not convert
                                        MsgBox("There was a problem with the file header. File not converted")
                                    End If
                                Else
                                    'if the second elemen is not "xllcorner" (not found, give
                                    'an error message and do not convert
                                    MsgBox("There was a problem with the file header. File not converted")
                                End If
                            Else
                                'if the second elemen is not "nrows" (not found, give
                                'an error message and do not convert
                                MsgBox("There was a problem with the file header. File not converted")
                            End If
                        Else
                            'if the first element is not "ncols" (not found, give
                            'an error message and do not convert
                            MsgBox("There was a problem with the file header. File not converted")
                        End If
                    End If
                Else
                    MsgBox("There was a problem with the file header. File not converted")
                End If
            End If
        End If
        ' Reached after success, cancel, every header error and every read or write error, so the
        ' files are closed and the form is enabled again on all of these paths.
CloseFiles:
        If Err.Number <> 0 Then MsgBox(Err.Description & " File not converted")
        FileClose()
        Me.Enabled = True
    End Sub

End Class
