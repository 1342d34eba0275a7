' Exports the book as a folder of linked HTML pages: a start page showing page 0 on the right, one
' spread page for each following pair of pages, and a closing page for the last page.
' FileFormat2_Click does it all in one pass. It first turns each page's ThumB bitmap and the two
' arrow images into JPEGs, then writes each HTML page with an image map built from the per-page
' arrays ObjIs, ObjX0, ObjY0, ObjX1, ObjY1, Suffix and ObjDt. Each page has 100 object slots, and
' a slot's media file is named PMB plus 100 times the page number plus the slot, so page 3 slot 7
' becomes PMB307. Media files are copied from ItemsPath as their areas are written, and the pages
' are chained by back and forward links through DP1.htm, DP2.htm and so on.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' The name picked in the save dialog is used as a folder path, not a file name, and MaxPage,
	''' MaxPrWidth and the Obj arrays are read directly as the export runs.
	''' </summary>
	Private Sub FileFormat2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileFormat2.Click
		Dim folder As String, fso As New Scripting.FileSystemObject, handle As Integer
		Dim grHTML As Drawing.Graphics
        Dim thisimage As Drawing.Image, BMP As Bitmap, k As Integer
        Dim tag, tag1, tag2 As String
        Dim PP As Integer, cta As String


        ' Goes into every page's head: EvalSound looks up an element by id and calls its Play
        ' method, and the map areas for object types 10 and 14 call it with the id of a hidden
        ' embed.
        tag = "<script>function EvalSound(soundobj) {var thissound=document.getElementById(soundobj); thissound.Play();}</script>"
        ' tag1 and tag2 wrap an id into an area ending in href="javascript:EvalSound('PMB5')">, so
        ' clicking the area runs the script instead of navigating.
        tag1 = " href=" & """" & "javascript:EvalSound('"
        tag2 = "')" & """>" 'eindtag


        SaveFileDlg.Filter = "MiniBook (*.*)|*.*"
        SaveFileDlg.FileName = "MiniBook " & GetNameFromPath(SavePath) & " (html)"
        If SaveFileDlg.ShowDialog = DialogResult.OK Then
            folder = SaveFileDlg.FileName
            If folder = "" Then Exit Sub


            ' An existing folder is emptied rather than replaced. Dir$ is checked first because
            ' Kill raises an error when no file matches the pattern, and Kill removes files only,
            ' so subfolders stay.
            If fso.FolderExists(folder) = True Then
                If Dir$(folder & "\*.*") <> "" Then
                    Kill(folder & "\*.*")
                End If
            Else
                fso.CreateFolder(folder)
            End If

            For PP = 0 To MaxPage - 1
                ' Thumbnails become page0.jpg up to page(MaxPage-1).jpg by page index; disposing
                ' each image releases the lock FromFile holds on the bitmap file.
                thisimage = System.Drawing.Image.FromFile(ItemsPath & "ThumB" & LTrim(Str(PP)) & ".BMP")
                thisimage.Save(folder & "\page" & LTrim(Str(PP)) & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                thisimage.Dispose()
            Next PP
            ' The arrow image is drawn onto a new bitmap cleared to RGB 224,224,224, the same
            ' #E0E0E0 used as the page background, so any transparent parts of it show the page
            ' colour once saved as JPEG.
            BMP = New Bitmap(DataForm.RechtsU.Width, DataForm.RechtsU.Height)
            grHTML = Drawing.Graphics.FromImage(BMP)
            grHTML.Clear(Color.FromArgb(224, 224, 224))
            grHTML.DrawImage(DataForm.RechtsU.Image, 0, 0)
            BMP.Save(folder & "\Right.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            grHTML.Dispose()
            BMP.Dispose()
            BMP = New Bitmap(DataForm.LinksU.Width, DataForm.LinksU.Height)
            grHTML = Drawing.Graphics.FromImage(BMP)
            grHTML.Clear(Color.FromArgb(224, 224, 224))
            grHTML.DrawImage(DataForm.LinksU.Image, 0, 0)
            BMP.Save(folder & "\Left.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            grHTML.Dispose()
            BMP.Dispose()


            ' Start page head and body; every later piece is appended to cta in document order.
            cta = _
"<html>" & vbCr & _
"<head>" & vbCr & "<title>MiniBook</title>" & vbCr & tag & vbCr & _
"</head>" & vbCr & "<body bgcolor=" & """" & "#E0E0E0" & """" & ">" & vbCr

            ' Object types 10 and 14 each get a hidden, non-autostarting embed whose id is the
            ' same PMB name its map area passes to EvalSound, so getElementById can find it.
            For PP = 0 To 99
                If ObjIs(0, PP) = 10 Or ObjIs(0, PP) = 14 Then cta = cta & "<embed src=" & """" & "PMB" & LTrim(Str(PP)) & Suffix(0, PP) & """" & " id=" & """" & "PMB" & LTrim(Str(PP)) & """" & " Hidden=true Loop=false Autostart=false>" & vbCr
            Next

            ' The table is two MaxPrWidth columns plus 40, e.g. MaxPrWidth 400 gives 840. On the
            ' start page the left cell stays blank, so page 0 sits on the right.
            cta = cta & _
            "<table width=" & Str(2 * MaxPrWidth + 40) & " border=0>" & vbCr & _
            "<tr>" & vbCr & _
            "<td width=" & Str(MaxPrWidth) & ">&nbsp;</td>" & vbCr & _
            "<td width=" & Str(MaxPrWidth) & ">" & "<br>" & "<img SRC=" & """" & "page0.jpg" & """" & " align=" & """" & "Left" & """" & " border=1 usemap=" & """" & "#rMap" & """" & "><br><br>" & vbCr & _
            "<map name=" & """" & "rMap" & """" & ">" & vbCr

            ' The object type picks the kind of area: type 3 links to its copied PMB file, types
            ' 10 and 14 call EvalSound, and type 11 links to the text in ObjDt. Any other type
            ' adds nothing.
            For PP = 0 To 99
                ' The file is copied with overwrite on and under the same name the href uses, so
                ' the link resolves inside the export folder; the title is a field of LangRef(94)
                ' chosen by Sprooch.
                If ObjIs(0, PP) = 3 Then cta = cta & "<area shape=" & """" & "rect" & """" & " coords=" & """" & Str(ObjX0(0, PP)) & "," & Str(ObjY0(0, PP)) & "," & Str(ObjX1(0, PP)) & "," & Str(ObjY1(0, PP)) & """" & " href=" & """" & "PMB" & LTrim(Str(PP)) & Suffix(0, PP) & """" & " title=" & """" & nthfield(LangRef(94), 1 + Sprooch) & """" & ">" & vbCr : System.IO.File.Copy(ItemsPath & "PMB" & LTrim(Str(PP)) & Suffix(0, PP), folder & "\PMB" & LTrim(Str(PP)) & Suffix(0, PP), True)

                If ObjIs(0, PP) = 10 Or ObjIs(0, PP) = 14 Then cta = cta & "<area shape=" & """" & "rect" & """" & " coords=" & """" & Str(ObjX0(0, PP)) & "," & Str(ObjY0(0, PP)) & "," & Str(ObjX1(0, PP)) & "," & Str(ObjY1(0, PP)) & """" & tag1 & "PMB" & LTrim(Str(PP)) & tag2 & vbCr : System.IO.File.Copy(ItemsPath & "PMB" & LTrim(Str(PP)) & Suffix(0, PP), folder & "\PMB" & LTrim(Str(PP)) & Suffix(0, PP), True)
                ' No file is copied for type 11, since its target is taken as it stands from
                ' ObjDt.
                If ObjIs(0, PP) = 11 Then cta = cta & "<area shape=" & """" & "rect" & """" & " coords=" & """" & Str(ObjX0(0, PP)) & "," & Str(ObjY0(0, PP)) & "," & Str(ObjX1(0, PP)) & "," & Str(ObjY1(0, PP)) & """" & " href=" & """" & ObjDt(0, PP) & """" & " title=" & """" & nthfield(LangRef(134), 1 + Sprooch) & """" & ">" & vbCr
            Next
            cta = cta & "</map>" & vbCr & _
                "</td>" & vbCr & _
                "</tr>" & vbCr

            ' The forward arrow on the start page always leads to DP1.htm, the first spread.
            cta = cta & _
                "<tr>" & vbCr & _
                "<td width=" & Str(MaxPrWidth) & ">&nbsp;</td>" & vbCr & _
                "<td width=" & Str(MaxPrWidth) & "><center><a href=" & """" & "DP1.htm" & """" & "><img SRC=" & """" & "Right.jpg" & """" & "border=0" & "></a></center></td>" & vbCr & _
                "</tr>" & vbCr

            cta = cta & "</table>" & vbCr & _
                "</body>" & vbCr & _
                "</html>"
            ' FreeFile returns an unused file number, and OpenMode.Output creates or overwrites
            ' !Start!.htm.
            handle = FreeFile()
            FileOpen(handle, folder & "\!Start!.htm", OpenMode.Output)
            PrintLine(handle, cta)
            FileClose(handle)

            ' Each pass writes page k on the left and page k+1 on the right into DP(k\2+1).htm, so
            ' k = 1, 3, 5 give DP1, DP2, DP3. With MaxPage 6 the loop runs for k = 1 and 3,
            ' leaving page 5 for the closing page.
            For k = 1 To MaxPage - 2 Step 2
                cta = _
"<html>" & vbCr & _
"<head>" & vbCr & "<title>MiniBook</title>" & vbCr & tag & vbCr & _
"</head>" & vbCr & "<body bgcolor=" & """" & "#E0E0E0" & """" & ">" & vbCr

                ' Embeds for both pages of the spread come before the table and use file number
                ' 100*page+slot, e.g. page 4 slot 2 gives PMB402.
                For PP = 0 To 99
                    If ObjIs(k, PP) = 10 Or ObjIs(k, PP) = 14 Then cta = cta & "<embed src=" & """" & "PMB" & LTrim(Str(100 * k + PP)) & Suffix(k, PP) & """" & " id=" & """" & "PMB" & LTrim(Str(100 * k + PP)) & """" & " Hidden=true Loop=false Autostart=false>" & vbCr
                    If ObjIs(k + 1, PP) = 10 Or ObjIs(k + 1, PP) = 14 Then cta = cta & "<embed src=" & """" & "PMB" & LTrim(Str(100 * (k + 1) + PP)) & Suffix(k + 1, PP) & """" & " id=" & """" & "PMB" & LTrim(Str(100 * (k + 1) + PP)) & """" & " Hidden=true Loop=false Autostart=false>" & vbCr
                Next

                cta = cta & _
                "<table width=" & Str(2 * MaxPrWidth + 40) & " border=0>" & vbCr & _
                "<tr>" & vbCr

                ' The left page is aligned right and the right page aligned left, so the two
                ' images meet in the middle. They use separate maps, lMap and rMap, so each image
                ' gets only its own areas.
                cta = cta & _
                "<td width=" & Str(MaxPrWidth) & ">" & "<br>" & "<img SRC=" & """" & "page" & LTrim(Str(k)) & ".jpg" & """" & " align=" & """" & "Right" & """" & " border=1 usemap=" & """" & "#lMap" & """" & "><br><br>" & vbCr & _
                "<map name=" & """" & "lMap" & """" & ">" & vbCr

                ' Same area rules as on the start page, applied to page k's objects and file
                ' numbers.
                For PP = 0 To 99
                    If ObjIs(k, PP) = 3 Then cta = cta & "<area shape=" & """" & "rect" & """" & " coords=" & """" & Str(ObjX0(k, PP)) & "," & Str(ObjY0(k, PP)) & "," & Str(ObjX1(k, PP)) & "," & Str(ObjY1(k, PP)) & """" & " href=" & """" & "PMB" & LTrim(Str(100 * k + PP)) & Suffix(k, PP) & """" & " title=" & """" & nthfield(LangRef(94), 1 + Sprooch) & """" & ">" & vbCr : System.IO.File.Copy(ItemsPath & "PMB" & LTrim(Str(100 * k + PP)) & Suffix(k, PP), folder & "\PMB" & LTrim(Str(100 * k + PP)) & Suffix(k, PP), True)
                    If ObjIs(k, PP) = 10 Or ObjIs(k, PP) = 14 Then cta = cta & "<area shape=" & """" & "rect" & """" & " coords=" & """" & Str(ObjX0(k, PP)) & "," & Str(ObjY0(k, PP)) & "," & Str(ObjX1(k, PP)) & "," & Str(ObjY1(k, PP)) & """" & tag1 & "PMB" & LTrim(Str(100 * k + PP)) & tag2 & vbCr : System.IO.File.Copy(ItemsPath & "PMB" & LTrim(Str(100 * k + PP)) & Suffix(k, PP), folder & "\PMB" & LTrim(Str(100 * k + PP)) & Suffix(k, PP), True)
                    If ObjIs(k, PP) = 11 Then cta = cta & "<area shape=" & """" & "rect" & """" & " coords=" & """" & Str(ObjX0(k, PP)) & "," & Str(ObjY0(k, PP)) & "," & Str(ObjX1(k, PP)) & "," & Str(ObjY1(k, PP)) & """" & " href=" & """" & ObjDt(k, PP) & """" & " title=" & """" & nthfield(LangRef(134), 1 + Sprooch) & """" & ">" & vbCr
                Next

                cta = cta & _
                "</map>" & vbCr & _
                     "</td>" & vbCr

                cta = cta & _
                      "<td width=" & Str(MaxPrWidth) & ">" & "<br>" & "<img SRC=" & """" & "page" & LTrim(Str(k + 1)) & ".jpg" & """" & " align=" & """" & "Left" & """" & " border=1 usemap=" & """" & "#rMap" & """" & "><br><br>" & vbCr & _
                      "<map name=" & """" & "rMap" & """" & ">" & vbCr

                ' Same rules again for page k+1.
                For PP = 0 To 99
                    If ObjIs(k + 1, PP) = 3 Then cta = cta & "<area shape=" & """" & "rect" & """" & " coords=" & """" & Str(ObjX0(k + 1, PP)) & "," & Str(ObjY0(k + 1, PP)) & "," & Str(ObjX1(k + 1, PP)) & "," & Str(ObjY1(k + 1, PP)) & """" & " href=" & """" & "PMB" & LTrim(Str(100 * (k + 1) + PP)) & Suffix(k + 1, PP) & """" & " title=" & """" & nthfield(LangRef(94), 1 + Sprooch) & """" & ">" & vbCr : System.IO.File.Copy(ItemsPath & "PMB" & LTrim(Str(100 * (k + 1) + PP)) & Suffix(k + 1, PP), folder & "\PMB" & LTrim(Str(100 * (k + 1) + PP)) & Suffix(k + 1, PP), True)
                    If ObjIs(k + 1, PP) = 10 Or ObjIs(k + 1, PP) = 14 Then cta = cta & "<area shape=" & """" & "rect" & """" & " coords=" & """" & Str(ObjX0(k + 1, PP)) & "," & Str(ObjY0(k + 1, PP)) & "," & Str(ObjX1(k + 1, PP)) & "," & Str(ObjY1(k + 1, PP)) & """" & tag1 & "PMB" & LTrim(Str(100 * (k + 1) + PP)) & tag2 & vbCr : System.IO.File.Copy(ItemsPath & "PMB" & LTrim(Str(100 * (k + 1) + PP)) & Suffix(k + 1, PP), folder & "\PMB" & LTrim(Str(100 * (k + 1) + PP)) & Suffix(k + 1, PP), True)
                    If ObjIs(k + 1, PP) = 11 Then cta = cta & "<area shape=" & """" & "rect" & """" & " coords=" & """" & Str(ObjX0(k + 1, PP)) & "," & Str(ObjY0(k + 1, PP)) & "," & Str(ObjX1(k + 1, PP)) & "," & Str(ObjY1(k + 1, PP)) & """" & " href=" & """" & ObjDt(k + 1, PP) & """" & " title=" & """" & nthfield(LangRef(134), 1 + Sprooch) & """" & ">" & vbCr

                Next
                cta = cta & _
                  "</map>" & vbCr & _
                  "</td>" & vbCr & _
                  "</tr>" & vbCr

                cta = cta & _
                "<tr>" & vbCr & _
                      "<td width=" & Str(MaxPrWidth) & "><center><a href=" & """"
                ' The back arrow on the first spread returns to !Start!, and on later spreads to
                ' DP(k\2), e.g. k = 3 gives DP1.
                If k = 1 Then cta = cta & "!Start!" Else cta = cta & "DP" & LTrim(Str(k \ 2))
                cta = cta & ".htm" & """" & "><img SRC=" & """" & "Left.jpg" & """" & "border=0" & "></a></center></td>" & vbCr

                ' The forward arrow goes to DP(k\2+2), e.g. k = 1 gives DP2. On the last spread
                ' this is the closing page written after the loop.
                cta = cta & _
                      "<td width=" & Str(MaxPrWidth) & "><center><a href=" & """" & "DP" & LTrim(Str(k \ 2 + 2)) & ".htm" & """" & "><img SRC=" & """" & "Right.jpg" & """" & "border=0" & "></a></center></td>" & vbCr & _
                "</tr>" & vbCr

                cta = cta & "</table>" & vbCr & _
                      "</body>" & vbCr & _
                      "</html>"

                handle = FreeFile()
                FileOpen(handle, folder & "\DP" & LTrim(Str(k \ 2 + 1)) & ".htm", OpenMode.Output)
                PrintLine(handle, cta)
                FileClose(handle)
            Next k

            ' The closing page shows only page MaxPage-1, on the left, with an empty right cell.
            k = MaxPage - 1

            cta = _
"<html>" & vbCr & _
"<head>" & vbCr & "<title>MiniBook</title>" & vbCr & tag & vbCr & _
"</head>" & vbCr & "<body bgcolor=" & """" & "#E0E0E0" & """" & ">" & vbCr

            ' Only this single page's embeds are needed here.
            For PP = 0 To 99
                If ObjIs(k, PP) = 10 Or ObjIs(k, PP) = 14 Then cta = cta & "<embed src=" & """" & "PMB" & LTrim(Str(100 * k + PP)) & Suffix(k, PP) & """" & " id=" & """" & "PMB" & LTrim(Str(100 * k + PP)) & """" & " Hidden=true Loop=false Autostart=false>" & vbCr
            Next

            cta = cta & _
            "<table width=" & Str(2 * MaxPrWidth + 40) & " border=0>" & vbCr & _
            "<tr>" & vbCr

            cta = cta & _
            "<td width=" & Str(MaxPrWidth) & ">" & "<br>" & "<img SRC=" & """" & "page" & LTrim(Str(k)) & ".jpg" & """" & " align=" & """" & "Left" & """" & " border=1 usemap=" & """" & "#lMap" & """" & "><br><br>" & vbCr & _
            "<map name=" & """" & "lMap" & """" & ">" & vbCr

            For PP = 0 To 99
                If ObjIs(k, PP) = 3 Then cta = cta & "<area shape=" & """" & "rect" & """" & " coords=" & """" & Str(ObjX0(k, PP)) & "," & Str(ObjY0(k, PP)) & "," & Str(ObjX1(k, PP)) & "," & Str(ObjY1(k, PP)) & """" & " href=" & """" & "PMB" & LTrim(Str(100 * k + PP)) & Suffix(k, PP) & """" & " title=" & """" & nthfield(LangRef(94), 1 + Sprooch) & """" & ">" & vbCr : System.IO.File.Copy(ItemsPath & "PMB" & LTrim(Str(100 * k + PP)) & Suffix(k, PP), folder & "\PMB" & LTrim(Str(100 * k + PP)) & Suffix(k, PP), True)
                If ObjIs(k, PP) = 10 Or ObjIs(k, PP) = 14 Then cta = cta & "<area shape=" & """" & "rect" & """" & " coords=" & """" & Str(ObjX0(k, PP)) & "," & Str(ObjY0(k, PP)) & "," & Str(ObjX1(k, PP)) & "," & Str(ObjY1(k, PP)) & """" & tag1 & "PMB" & LTrim(Str(100 * k + PP)) & tag2 & vbCr : System.IO.File.Copy(ItemsPath & "PMB" & LTrim(Str(100 * k + PP)) & Suffix(k, PP), folder & "\PMB" & LTrim(Str(100 * k + PP)) & Suffix(k, PP), True)
                If ObjIs(k, PP) = 11 Then cta = cta & "<area shape=" & """" & "rect" & """" & " coords=" & """" & Str(ObjX0(k, PP)) & "," & Str(ObjY0(k, PP)) & "," & Str(ObjX1(k, PP)) & "," & Str(ObjY1(k, PP)) & """" & " href=" & """" & ObjDt(k, PP) & """" & " title=" & """" & nthfield(LangRef(134), 1 + Sprooch) & """" & ">" & vbCr
            Next

            cta = cta & _
            "</map>" & vbCr & _
                 "</td>" & vbCr & _
                 "<td width=" & Str(MaxPrWidth) & ">&nbsp;</td>" & vbCr & _
                 "</tr>" & vbCr

            ' The back arrow on the last page goes to DP(k\2), or to the start page when k = 1.
            ' For example, k = 5 goes to DP2, the spread holding pages 3 and 4.
            cta = cta & _
                  "<tr>" & vbCr & _
                  "<td width=" & Str(MaxPrWidth) & "><center><a href=" & """" & IIf(k = 1, "!Start!", "DP" & LTrim(Str(k \ 2))) & ".htm" & """" & "><img SRC=" & """" & "Left.jpg" & """" & "border=0" & "></a></center></td>" & vbCr & _
                  "<td width=" & Str(MaxPrWidth) & ">&nbsp;</td>" & vbCr & _
                  "</tr>" & vbCr

            cta = cta & "</table>" & vbCr & _
                  "</body>" & vbCr & _
                  "</html>"

            handle = FreeFile()
            ' The file number k\2+1 follows the last spread, e.g. MaxPage 6 gives k = 5 and
            ' DP3.htm, which the last spread's forward arrow already targets.
            FileOpen(handle, folder & "\DP" & LTrim(Str(k \ 2 + 1)) & ".htm", OpenMode.Output)
            PrintLine(handle, cta)
            FileClose(handle)
        End If
    End Sub
End Class
