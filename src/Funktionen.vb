' Shared helper routines that map stored integer codes to German display labels, classify file
' names by extension, format byte counts as readable sizes, scale images to fit a box, serialize
' objects to bytes, pull e-mail addresses out of text and open a mailto link. The routines are
' independent and keep no module-level state. Only NeueNachricht calls AddMailParam, which builds
' the query string that NeueNachricht then passes on. Most lookup functions return "k.A." for
' codes they do not list, so callers get a label rather than an error.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Text

Module Funktionen

    ''' <summary>
    ''' Classifies a file name or extension by its last three characters: 1 for bmp, jpg, tif, gif
    ''' and png, 2 for PDF, 3 for doc, 4 for xls, and 0 otherwise. Matching is case-sensitive except
    ''' for PDF, so "photo.JPG" returns 0. "report.docx" and "a.jpeg" also return 0, because their
    ''' endings are "ocx" and "peg".
    ''' </summary>
    Public Function Endung(ByVal Ende As String) As Integer

        If Ende.EndsWith("bmp") OrElse Ende.EndsWith("jpg") OrElse Ende.EndsWith("tif") OrElse Ende.EndsWith("gif") OrElse Ende.EndsWith("png") Then
            Return 1
        Else
            If Ende.EndsWith("PDF") = True OrElse Ende.EndsWith("pdf") = True Then
                Return 2
            Else
                If Ende.EndsWith("doc") = True Then
                    Return 3
                Else
                    If Ende.EndsWith("xls") = True Then
                        Return 4
                    Else
                        Return 0
                    End If
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Only codes 1 to 4 have labels. Any other index, including 0, yields a single space rather
    ''' than "k.A.", and the return type is left as Object.
    ''' </summary>
    Public Function GetWVTyp(index As Integer)

        Select Case index
            Case 1
                Return "Kontakt"
            Case 2
                Return "Dokument"
            Case 3
                Return "Email"
            Case 4
                Return "Pferd"
            Case Else
                Return " "
        End Select

    End Function

    Public Function GetTerminStatusString(index As Integer)

        Select Case index
            Case 0
                Return "Offen"
            Case 1
                Return "Info"
            Case 2
                Return "Erledigt"
            Case 3
                Return "Ausgefallen"
            Case 4
                Return "Abgebrochen"
            Case Else
                Return "k.A."
        End Select

    End Function
    Public Function GetAufgabenStatusString(index As Integer)

        Select Case index
            Case 0
                Return "Offen"
            Case 1
                Return "in Bearbeitung"
            Case 2
                Return "Erledigt"
            Case 3
                Return "Pausiert"
            Case 4
                Return "Ausgefallen"
            Case 5
                Return "Abgebrochen"
            Case Else
                Return "k.A."
        End Select

    End Function
    Public Function GetTerminArtString(index As Integer)

        Select Case index
            Case 0
                Return "Standard"
            Case 1
                Return "Impfung"
            Case 2
                Return "Schmied"
            Case 3
                Return "Wurmkur"
            Case 4
                Return "Rosse"
            Case 5
                Return "Abfohlen"
            Case 6
                Return "Decken"
            Case 7
                Return "Natursprung"
            Case 8
                Return "Reitstunde"
            Case Else
                Return "k.A."
        End Select

    End Function
    Public Function GetPferdeGeschlechtString(index As Integer)

        Select Case index
            Case 0
                Return "Hengst"
            Case 1
                Return "Stute"
            Case 2
                Return "Wallach"
            Case Else
                Return "k.A."
        End Select

    End Function

    Public Function GetPostenStatusString(index As Integer)

        Select Case index
            Case 0
                Return "Offen"
            Case 1
                Return "bezahlt"
            Case 2
                Return "ohne Bezahlung"
            Case 3
                Return "storniert"
            Case Else
                Return "k.A."
        End Select

    End Function
    ''' <summary>
    ''' Codes 0 and 3 both map to "man. Buchung", so the label alone cannot tell these two codes
    ''' apart.
    ''' </summary>
    Public Function GetPostenTypString(index As Integer)

        Select Case index
            Case 0
                Return "man. Buchung"
            Case 1
                Return "Reitstunde"
            Case 2
                Return "Reitkarte"
            Case 3
                Return "man. Buchung"
            Case 4
                Return "autom. Buchung"
            Case 5
                Return "Besamen"
            Case 6
                Return "Pferdeverleih"
            Case Else
                Return "k.A."
        End Select

    End Function
    Public Function GetBuchungsartString(index As Integer)

        Select Case index
            Case 0
                Return "E"
            Case 1
                Return "A"

            Case Else
                Return "k.A."
        End Select

    End Function
    ''' <summary>
    ''' Unlike the other lookups, whose codes start at 0, this one also lists -1, mapped to
    ''' "Stornierung".
    ''' </summary>
    Public Function GetPostenZahlartString(index As Integer)

        Select Case index
            Case -1
                Return "Stornierung"
            Case 0
                Return "Barzahlung"
            Case 1
                Return "Überweisung"
            Case 2
                Return "Lastschrift"
            Case 3
                Return "Scheck"
            Case 4
                Return "ohne Bezahlung"

            Case Else
                Return "k.A."
        End Select

    End Function
    ''' <summary>
    ''' Returns the seconds between the given date and 1 January 1970 as an absolute value, so dates
    ''' before 1970 also give positive numbers. The subtraction ignores the Kind of both dates. The
    ''' Double result is turned into a String implicitly using the current culture; for example,
    ''' 1970-01-01 00:01:30 gives "90".
    ''' </summary>
    Public Function GetTimestamp(ByVal FromDateTime As Date) As String
        Dim dt As Date = #1/1/1970#
        Return Math.Abs(FromDateTime.Subtract(dt).TotalSeconds)
    End Function
    ''' <summary>
    ''' Builds a mailto URI from the recipient and the optional subject and body, then hands it to
    ''' Process.Start, which opens it with the system's default handler. Line breaks in the body are
    ''' percent-encoded as %0d and %0a before the body is added.
    ''' </summary>
    Function NeueNachricht(ByVal sRecipient As String, Optional sSubject As String = "", Optional sBody As String = "")
        ' This variable is never assigned, but in VB Nothing compares equal to String.Empty.
        ' AddMailParam therefore treats it as empty and starts the query with "?".
        Dim sAllParam As String
        If sSubject.Length > 0 Then
            AddMailParam(sAllParam, "subject=" & sSubject)
        End If
        If sBody.Length > 0 Then
            AddMailParam(sAllParam, "body=" & sBody.Replace(vbCr, "%0d").Replace(vbLf, "%0a"))
        End If
        ' For example, recipient X with subject Hi and no body gives "mailto: X?subject=Hi".
        System.Diagnostics.Process.Start("mailto: " & sRecipient & sAllParam)
    End Function
    ''' <summary>
    ''' Appends one key=value pair to the query string in place. The first pair gets a leading "?",
    ''' and later pairs are joined with "&amp;".
    ''' </summary>
    Function AddMailParam(ByRef sAllParam As String, sParam As String)
        If sAllParam = String.Empty Then
            sAllParam = "?" & sParam
        Else
            sAllParam = sAllParam & "&" & sParam
        End If
    End Function
    ''' <summary>
    ''' Maps a weekday number, where 0 is Sunday and 6 is Saturday, to its German name by
    ''' overwriting the untyped parameter. Values outside 0 to 6 match no Case and are returned
    ''' unchanged.
    ''' </summary>
    Public Function Wochentag(weekday)

        Select Case weekday

            Case 1

                weekday = "Montag"
            Case 2

                weekday = "Dienstag"
            Case 3

                weekday = "Mittwoch"
            Case 4

                weekday = "Donnerstag"
            Case 5

                weekday = "Freitag"
            Case 6

                weekday = "Samstag"
            Case 0

                weekday = "Sonntag"

        End Select

        Return weekday
    End Function
    ''' <summary>
    ''' Converts a Sunday-first 0 to 6 index to a Monday-first 1 to 7 scale. Values 1 to 6 stay the
    ''' same and 0 (Sunday) becomes 7. Any other input leaves the Integer at its default, so the
    ''' result is 0.
    ''' </summary>
    Public Function Wochentagindex(weekdayindex As Integer)
        Dim wertzurückgeben As Integer
        Select Case weekdayindex
            Case 1
                wertzurückgeben = 1
            Case 2
                wertzurückgeben = 2
            Case 3
                wertzurückgeben = 3
            Case 4
                wertzurückgeben = 4
            Case 5
                wertzurückgeben = 5
            Case 6
                wertzurückgeben = 6
            Case 0
                wertzurückgeben = 7
        End Select
        Return wertzurückgeben
    End Function
    ''' <summary>
    ''' Converts a BMP file to JPEG, TIFF, etc.
    ''' </summary>
    ''' <param name="BMPFullPath"></param>
    ''' <param name="imgFormat">ImageFormat.JPEG / BMP / GIF / TIFF...</param>
    ''' <returns></returns>
    Public Function ConvertBMP(ByVal BMPFullPath As String, ByVal imgFormat As System.Drawing.Imaging.ImageFormat) As Boolean

        Try
            Using bmp As New Bitmap(BMPFullPath)
                ' The output file goes into the source's folder with the same base name, and the
                ' format's ToString becomes the extension. For example, a.bmp saved with
                ' ImageFormat.Jpeg becomes a.Jpeg.
                Dim saveImagePath As String = IO.Path.GetDirectoryName(BMPFullPath)
                saveImagePath = IO.Path.Combine(saveImagePath, IO.Path.GetFileNameWithoutExtension(BMPFullPath))
                saveImagePath &= "." & imgFormat.ToString
                bmp.Save(saveImagePath, imgFormat)
                Return True
            End Using
        Catch
            ' Any failure, such as a missing or unreadable source or a failed save, is reported
            ' only as False, and the exception itself is discarded.
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Formats a file's length with binary units: lengths below 1024 appear as plain bytes, then
    ''' each step to KB, MB and GB divides by another 1024 and shows two decimals. For example, 1536
    ''' bytes gives 1536 / 1024 = 1.5, shown as "1.50 KB" with the current culture's decimal
    ''' separator. A missing file yields "0 Bytes" through the first Case, while an exception yields
    ''' "0 bytes".
    ''' </summary>
    Public Function GetFileSize(ByVal path As String) As String
        Try
            Dim oFile As IO.FileInfo = New IO.FileInfo(path)
            ' Determine file size in bytes (or set to 0 if the file no longer exists).
            Dim size As Single = 0
            ' The empty Then branch leaves size at 0 when the file does not exist.
            If Not oFile.Exists Then
            Else
                size = oFile.Length
            End If
            Select Case size
                Case 0 To 1023
                    Return CStr(size) & " Bytes"
                Case 1024 To 1048575
                    Return Format(size / 1024, "###0.00") & " KB"
                Case 1048576 To 1073741823
                    Return Format(size / 1024 ^ 2, "###0.00") & " MB"
                Case Is > 1073741823
                    Return Format(size / 1024 ^ 3, "###0.00") & " GB"
                Case Else
                    Return ("0 bytes")
            End Select
        Catch ex As Exception
            Return ("0 bytes")
        End Try
    End Function
    Public Function GetStreamSize(stream As System.IO.MemoryStream) As String
        ' Length is read before the Try, so a null or disposed stream throws to the caller instead
        ' of returning "0 bytes". The unit thresholds and formatting match GetFileSize.
        Dim size As Single = stream.Length
        Try

            Select Case size
                Case 0 To 1023
                    Return CStr(size) & " Bytes"
                Case 1024 To 1048575
                    Return Format(size / 1024, "###0.00") & " KB"
                Case 1048576 To 1073741823
                    Return Format(size / 1024 ^ 2, "###0.00") & " MB"
                Case Is > 1073741823
                    Return Format(size / 1024 ^ 3, "###0.00") & " GB"
                Case Else
                    Return ("0 bytes")
            End Select
        Catch ex As Exception
            Return ("0 bytes")
        End Try
    End Function
    ''' <summary>
    ''' Fits an image inside maxWidth by maxHeight while keeping its aspect ratio, drawing it into a
    ''' new Bitmap with bicubic interpolation. An image already within the box is returned as the
    ''' same object, unless bStretch is set; with bStretch the image is scaled until one side
    ''' touches the box, even if that enlarges it. The caller therefore gets back either the input
    ''' object or a separate new Bitmap.
    ''' </summary>
    Public Function AutoSizeImage(ByVal oBitmap As System.Drawing.Image, ByVal maxWidth As Integer, ByVal maxHeight As Integer, Optional ByVal bStretch As Boolean = False) As System.Drawing.Image
        Dim calcWidth As Integer
        Dim calcHeight As Integer
        Dim ratioMax As Single = maxWidth / maxHeight
        calcWidth = oBitmap.Width
        calcHeight = oBitmap.Height
        Dim ratioOriginal As Single = calcWidth / calcHeight

        If calcWidth > maxWidth Or calcHeight > maxHeight Or bStretch Then
            ' Comparing the two width/height ratios picks the limiting side. For example, 800x600
            ' into 400x400 has a ratio of 1.33, which is above the box's 1. The width is then
            ' fixed to 400 and the height becomes 600 / (800 / 400) = 300.
            If ratioOriginal <= ratioMax Then
                'height + ratio
                calcWidth = calcWidth / (calcHeight / maxHeight)
                ' The Double quotients are rounded to the nearest Integer when they are assigned
                ' to the Integer variables.
                calcHeight = maxHeight
            Else
                'width + ratio
                calcHeight = calcHeight / (calcWidth / maxWidth)
                calcWidth = maxWidth
            End If
            Dim newImage As New Bitmap(calcWidth, calcHeight)
            Using gr As Graphics = Graphics.FromImage(newImage)
                gr.InterpolationMode = InterpolationMode.HighQualityBicubic
                gr.DrawImage(oBitmap, New Rectangle(0, 0, calcWidth, calcHeight))
            End Using
            Return newImage
        Else
            Return oBitmap
        End If
    End Function
    ''' <summary>
    ''' Serializes the object graph with BinaryFormatter. The object and every object it references
    ''' must be marked serializable, or Serialize throws.
    ''' </summary>
    Public Function Object2ByteArray(o As Object) As Byte()
        Dim bytes() As Byte
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim ms As New System.IO.MemoryStream()
        bf.Serialize(ms, o)
        bytes = ms.ToArray()
        Return bytes
    End Function
    ''' <summary>
    ''' Collects e-mail-like substrings in order of first appearance and skips exact repeats. The
    ''' comparison is case-sensitive, so the same address written in different letter case is kept
    ''' twice. The pattern requires word characters on both sides of "@" and at least one dot after
    ''' it.
    ''' </summary>
    Function GetAllEMailAddresses(Input As String) As List(Of String)
        Dim AllEmailAddresses As New List(Of String)
        Dim AllEmailAddressesAsMatchCollection As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(Input, "\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*")
        For i As Integer = 0 To AllEmailAddressesAsMatchCollection.Count - 1
            If Not AllEmailAddresses.Contains(AllEmailAddressesAsMatchCollection(i).Value) Then
                AllEmailAddresses.Add(AllEmailAddressesAsMatchCollection(i).Value)
            End If
        Next
        Return AllEmailAddresses
    End Function
    Public Function Schlüssel() As Byte()
        Dim schlüsselbytearray() As Byte

        Return schlüsselbytearray
    End Function
    Public Function Salz() As Byte()
        Dim saltbytearray() As Byte

        Return saltbytearray
    End Function
End Module
