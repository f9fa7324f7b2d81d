' Stand-in for the maker's report engine (namespaces ActiveReports, ActiveReports.Document and
' ActiveReports.Export.Pdf): only the PDF export that the report window calls. The pages of a
' PrintDocument are drawn into 200 dpi page images and written as JPEG pages of a minimal PDF file.
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text

Namespace Global.ActiveReports.Export.Pdf

    Public Class PdfExport

        ''' <summary>Writes every page of the document into the PDF file filePath (replaced if present).</summary>
        Public Sub Export(ByVal document As PrintDocument, ByVal filePath As String)
            Dim ctlOld As PrintController = document.PrintController
            Dim ctl As New PageImageController
            document.PrintController = ctl
            document.Print()
            document.PrintController = ctlOld

            ' Objects: 1 catalog, 2 page tree, then for page n: 3n+3 page, 3n+4 contents, 3n+5 image.
            Dim lstPos As New List(Of Long)
            Using fs As New FileStream(filePath, FileMode.Create)
                Dim Put = Sub(str As String)
                              Dim byt = Encoding.ASCII.GetBytes(str)
                              fs.Write(byt, 0, byt.Length)
                          End Sub
                Dim PutObj = Sub(str As String)
                                 lstPos.Add(fs.Position)
                                 Put(lstPos.Count & " 0 obj" & vbLf & str & vbLf)
                             End Sub
                Dim intPages = ctl.Jpegs.Count
                Dim strKids As New StringBuilder
                For n = 0 To intPages - 1
                    strKids.Append(3 * n + 3 & " 0 R ")
                Next
                Put("%PDF-1.4" & vbLf)
                PutObj("<< /Type /Catalog /Pages 2 0 R >>" & vbLf & "endobj")
                PutObj("<< /Type /Pages /Kids [" & strKids.ToString & "] /Count " & intPages & " >>" & vbLf & "endobj")
                For n = 0 To intPages - 1
                    Dim siz As Size = ctl.Sizes(n)
                    ' Page size in points from the image at 200 dpi; the image fills the page.
                    Dim intW = CInt(siz.Width * 72 / 200), intH = CInt(siz.Height * 72 / 200)
                    Dim strDraw = "q " & intW & " 0 0 " & intH & " 0 0 cm /Im0 Do Q"
                    PutObj("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & intW & " " & intH & "] /Resources << /XObject << /Im0 " &
                           3 * n + 5 & " 0 R >> >> /Contents " & 3 * n + 4 & " 0 R >>" & vbLf & "endobj")
                    PutObj("<< /Length " & strDraw.Length & " >>" & vbLf & "stream" & vbLf & strDraw & vbLf & "endstream" & vbLf & "endobj")
                    PutObj("<< /Type /XObject /Subtype /Image /Width " & siz.Width & " /Height " & siz.Height &
                           " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & ctl.Jpegs(n).Length & " >>" & vbLf & "stream")
                    fs.Write(ctl.Jpegs(n), 0, ctl.Jpegs(n).Length)
                    Put(vbLf & "endstream" & vbLf & "endobj" & vbLf)
                Next
                Dim lngXref = fs.Position
                Put("xref" & vbLf & "0 " & lstPos.Count + 1 & vbLf & "0000000000 65535 f " & vbLf)
                For Each lngPos In lstPos
                    Put(lngPos.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                Put("trailer" & vbLf & "<< /Size " & lstPos.Count + 1 & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & lngXref & vbLf & "%%EOF" & vbLf)
            End Using
        End Sub

        ''' <summary>Gives each page a white 200 dpi image to draw on in 1/100 inch units, as a printer
        ''' does, and keeps the finished page as JPEG.</summary>
        Private Class PageImageController
            Inherits PrintController

            Public ReadOnly Sizes As New List(Of Size)
            Public ReadOnly Jpegs As New List(Of Byte())
            Private mbmp As Bitmap

            Public Overrides Function OnStartPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs) As Graphics
                mbmp = New Bitmap(e.PageBounds.Width * 2, e.PageBounds.Height * 2, PixelFormat.Format24bppRgb)
                mbmp.SetResolution(100, 100)
                Dim g As Graphics = Graphics.FromImage(mbmp)
                g.Clear(Color.White)
                g.ScaleTransform(2, 2)
                Return g
            End Function

            Public Overrides Sub OnEndPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs)
                e.Graphics.Dispose()
                Using ms As New MemoryStream
                    mbmp.Save(ms, ImageFormat.Jpeg)
                    Jpegs.Add(ms.ToArray)
                End Using
                Sizes.Add(mbmp.Size)
                mbmp.Dispose()
            End Sub
        End Class

    End Class

End Namespace
