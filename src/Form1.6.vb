' Switches the application between its page-view windows, quits while saving session state, and
' picks the cursor for page canvases. Each view routine picks one of five form variants by
' WhatMiniBook, matches it to this form's bounds, sets its scrollbar range from MaxPage, draws its
' pages, selects the first one and shows it. Only then does it hide the window recorded in the
' shared WhichWindow and store the new value. The hide step reads the old WhichWindow, so the
' assignment must stay last. Quitting writes settings, removes working folders and ends the
' process.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports Scripting

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	Private Sub DoMenuVueGlobale()
		' Already in this view; the early exit also keeps the hide block below from hiding the
		' form that was just shown.
		If WhichWindow = 1 Then Exit Sub
		
		' WhatMiniBook 1 drives the F2 forms and 2 drives the F1 forms, not the forms with the
		' matching digit.
		If WhatMiniBook = 0 Then
			F0GlobalVue.Top = Me.Top
			F0GlobalVue.Left = Me.Left
			F0GlobalVue.Width = Me.Width
			F0GlobalVue.Height = Me.Height
			' Each scroll step covers 12 pages; e.g. MaxPage 25 gives 24 \ 12 = 2, so values 0 to
			' 2.
			F0GlobalVue.ScB.Maximum = (MaxPage - 1) \ 12
			F0GlobalVue.ScB.Value = 0
			F0GlobalVue.AffichePages()
			F0GlobalVue.Selector(0)
			F0GlobalVue.Show()
		End If
		If WhatMiniBook = 1 Then
			F2GlobalVue.Top = Me.Top
			F2GlobalVue.Left = Me.Left
			F2GlobalVue.Width = Me.Width
			F2GlobalVue.Height = Me.Height
			F2GlobalVue.ScB.Maximum = (MaxPage - 1) \ 12
			F2GlobalVue.ScB.Value = 0
			F2GlobalVue.AffichePages()
			F2GlobalVue.Selector(0)
			F2GlobalVue.Show()
		End If
		If WhatMiniBook = 2 Then
			F1GlobalVue.Top = Me.Top
			F1GlobalVue.Left = Me.Left
			F1GlobalVue.Width = Me.Width
			F1GlobalVue.Height = Me.Height
			' The variants for WhatMiniBook 2 to 4 step 8 pages at a time; MaxPage 17 gives 16 \ 8
			' = 2.
			F1GlobalVue.ScB.Maximum = (MaxPage - 1) \ 8
			F1GlobalVue.ScB.Value = 0
			F1GlobalVue.AffichePages()
			F1GlobalVue.Selector(0)
			F1GlobalVue.Show()
		End If
		If WhatMiniBook = 3 Then
			F3GlobalVue.Top = Me.Top
			F3GlobalVue.Left = Me.Left
			F3GlobalVue.Width = Me.Width
			F3GlobalVue.Height = Me.Height
			F3GlobalVue.ScB.Maximum = (MaxPage - 1) \ 8
			F3GlobalVue.ScB.Value = 0
			F3GlobalVue.AffichePages()
			F3GlobalVue.Selector(0)
			F3GlobalVue.Show()
		End If
		If WhatMiniBook = 4 Then
			F4GlobalVue.Top = Me.Top
			F4GlobalVue.Left = Me.Left
			F4GlobalVue.Width = Me.Width
			F4GlobalVue.Height = Me.Height
			F4GlobalVue.ScB.Maximum = (MaxPage - 1) \ 8
			F4GlobalVue.ScB.Value = 0
			F4GlobalVue.AffichePages()
			F4GlobalVue.Selector(0)
			F4GlobalVue.Show()
		End If
		
		
		' Hides the window that was active before the switch, chosen by the old WhichWindow value.
		If WhichWindow = 0 Then MainForm.Hide()
		If WhichWindow = 1 Then
			F0GlobalVue.Hide()
			F1GlobalVue.Hide()
			F2GlobalVue.Hide()
			F3GlobalVue.Hide()
			F4GlobalVue.Hide()
		End If
		If WhichWindow = 2 Then
			F0PrintVue.Hide()
			F1PrintVue.Hide()
			F2PrintVue.Hide()
			F3PrintVue.Hide()
			F4PrintVue.Hide()
		End If
		If WhichWindow = 3 Then
			F0A4Vue.Hide()
			F1A4Vue.Hide()
			F2A4Vue.Hide()
			F3A4Vue.Hide()
			F4A4Vue.Hide()
		End If
		If WhichWindow = 4 Then
			DlgAnimation.Hide()
		End If
		WhichWindow = 1
		
	End Sub
	
	
	Private Sub mnuA4Vue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuA4Vue.Click
		DoMenuVueA4()
	End Sub

	Private Sub DoMenuVueA4()
		' Same sequence as the global view, but pages per scroll step differ by variant: 12, 4, 8,
		' 16 and 8 for WhatMiniBook 0 to 4; e.g. MaxPage 33 with 16 gives 32 \ 16 = 2.
		If WhichWindow = 3 Then Exit Sub
		
		If WhatMiniBook = 0 Then
			F0A4Vue.Top = Me.Top
			F0A4Vue.Left = Me.Left
			F0A4Vue.Width = Me.Width
			F0A4Vue.Height = Me.Height
			F0A4Vue.ScB.Maximum = (MaxPage - 1) \ 12
			F0A4Vue.ScB.Value = 0
			F0A4Vue.AffichePages()
			F0A4Vue.Selector(0)
			F0A4Vue.Show()
		End If
		If WhatMiniBook = 1 Then
			F2A4Vue.Top = Me.Top
			F2A4Vue.Left = Me.Left
			F2A4Vue.Width = Me.Width
			F2A4Vue.Height = Me.Height
			F2A4Vue.ScB.Maximum = (MaxPage - 1) \ 4
			F2A4Vue.ScB.Value = 0
			F2A4Vue.AffichePages()
			F2A4Vue.Selector(0)
			F2A4Vue.Show()
		End If
		If WhatMiniBook = 2 Then
			F1A4Vue.Top = Me.Top
			F1A4Vue.Left = Me.Left
			F1A4Vue.Width = Me.Width
			F1A4Vue.Height = Me.Height
			F1A4Vue.ScB.Maximum = (MaxPage - 1) \ 8
			F1A4Vue.ScB.Value = 0
			F1A4Vue.AffichePages()
			F1A4Vue.Selector(0)
			F1A4Vue.Show()
		End If
		If WhatMiniBook = 3 Then
			F3A4Vue.Top = Me.Top
			F3A4Vue.Left = Me.Left
			F3A4Vue.Width = Me.Width
			F3A4Vue.Height = Me.Height
			F3A4Vue.ScB.Maximum = (MaxPage - 1) \ 16
			F3A4Vue.ScB.Value = 0
			F3A4Vue.AffichePages()
			F3A4Vue.Selector(0)
			F3A4Vue.Show()
		End If
		If WhatMiniBook = 4 Then
			F4A4Vue.Top = Me.Top
			F4A4Vue.Left = Me.Left
			F4A4Vue.Width = Me.Width
			F4A4Vue.Height = Me.Height
			F4A4Vue.ScB.Maximum = (MaxPage - 1) \ 8
			F4A4Vue.ScB.Value = 0
			F4A4Vue.AffichePages()
			F4A4Vue.Selector(0)
			F4A4Vue.Show()
		End If
		If WhichWindow = 0 Then MainForm.Hide()
		If WhichWindow = 1 Then
			F0GlobalVue.Hide()
			F1GlobalVue.Hide()
			F2GlobalVue.Hide()
			F3GlobalVue.Hide()
			F4GlobalVue.Hide()
		End If
		If WhichWindow = 2 Then
			F0PrintVue.Hide()
			F1PrintVue.Hide()
			F2PrintVue.Hide()
			F3PrintVue.Hide()
			F4PrintVue.Hide()
		End If
		If WhichWindow = 3 Then
			F0A4Vue.Hide()
			F1A4Vue.Hide()
			F2A4Vue.Hide()
			F3A4Vue.Hide()
			F4A4Vue.Hide()
		End If
		If WhichWindow = 4 Then
			DlgAnimation.Hide()
		End If
		WhichWindow = 3
		
	End Sub
	Private Sub mnuQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuit.Click
		' MsgBox style 33 is OK/Cancel plus the question icon, and it returns 1 for OK. The prompt
		' and title come from LangRef entries, picked by the language index Sprooch + 1.
		QuitMiniBook(MsgBox(nthfield(LangRef(249), Sprooch + 1), 33, nthfield(LangRef(11), Sprooch + 1)))
	End Sub
	
	''' <summary>
	''' Only stoppen = 1 quits; any other value returns with nothing changed.
	''' </summary>
	Public Sub QuitMiniBook(ByVal stoppen As Integer)
		
		Dim SaveFile As Integer
		Dim OFiles As New FileSystemObject
		
		If stoppen = 1 Then
			' exit miniBook
			MCIwave.Command = "Close"
			DlgMovie.MP.FileName = ""
			' SavePath is set to the default file before SaveFiles is called.
			SavePath = DocPath & "\MB Default.BPC"
			SaveFiles()
			SaveFile = FreeFile
			' Writes three lines to the settings file: Sprooch twice, then WhatMiniBook.
			FileOpen(SaveFile, DocPath & "\MiniBook.frp", OpenMode.Output)
			WriteLine(SaveFile, Sprooch)
			WriteLine(SaveFile, Sprooch)
			WriteLine(SaveFile, WhatMiniBook)
			FileClose(SaveFile)
			_lameShell.Cancel()
			
			' Deletes the working folders with their contents; MBtemp itself is kept and only
			' emptied.
			OFiles = CreateObject("Scripting.FileSystemObject")
			If OFiles.FolderExists(DocPath & "\MBAlbum") Then
				OFiles.DeleteFolder(DocPath & "\MBAlbum")
			End If
			If OFiles.FolderExists(DocPath & "\MiniClip") Then
				OFiles.DeleteFolder(DocPath & "\MiniClip")
			End If
			If OFiles.FolderExists(DocPath & "\MiniUndo") Then
				OFiles.DeleteFolder(DocPath & "\MiniUndo")
			End If
			If OFiles.FolderExists(DocPath & "\Export data") Then
				OFiles.DeleteFolder(DocPath & "\Export data")
			End If
			If OFiles.FolderExists(DocPath & "\MBtemp") Then
				' Kill raises an error when no file matches, so Dir checks first that the folder
				' holds a file.
				If Dir(DocPath & "\MBtemp\*.*") <> "" Then
					Kill(DocPath & "\MBtemp\*.*")
				End If
			End If
			End
		End If
	End Sub
	
	''' <summary>
	''' Shared by both canvases; sets that canvas's cursor to match the object under the mouse.
	''' </summary>
	Private Sub CanM0_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles CanM1.MouseMove, CanM0.MouseMove
		
		Dim Eingriff As Integer
		Dim c As Integer
		Dim io As Integer
		' CanM0 Mouse moves
		Dim CanIndex As Integer ' Canvas currently moused over.
		Dim Sseit As Integer ' number of the page currently moused over.
		
		CanIndex = GetCanvasIndex(eventSender, "CanM", 1)
		' Maps the canvas to a page; e.g. Seite 5 and CanIndex 2 give page 6. When Seite is 1,
		' every canvas maps to page 0.
		Sseit = Seite + (CanIndex) - 1
		If Seite = 1 Then Sseit = 0
		Eingriff = 0
		' Scans all 100 object slots with strict bounds, so points on an edge do not count. A
		' later matching slot overwrites an earlier result, so the last hit wins.
		For io = 0 To 99
			' The object type sets the result: 3 gives the movie cursor, 10 and 14 the sound
			' cursor, 11 the link cursor.
			If ObjIs(Sseit, io) = 3 Then
				If eventArgs.X > ObjX0(Sseit, io) And eventArgs.X < ObjX1(Sseit, io) And eventArgs.Y > ObjY0(Sseit, io) And eventArgs.Y < ObjY1(Sseit, io) Then
					Eingriff = 1
				End If
			End If
			If ObjIs(Sseit, io) = 10 Then
				If eventArgs.X > ObjX0(Sseit, io) And eventArgs.X < ObjX1(Sseit, io) And eventArgs.Y > ObjY0(Sseit, io) And eventArgs.Y < ObjY1(Sseit, io) Then
					Eingriff = 2
				End If
			End If
			If ObjIs(Sseit, io) = 14 Then
				If eventArgs.X > ObjX0(Sseit, io) And eventArgs.X < ObjX1(Sseit, io) And eventArgs.Y > ObjY0(Sseit, io) And eventArgs.Y < ObjY1(Sseit, io) Then
					Eingriff = 2
				End If
				' For type 14, the second field of the object's data names another slot c. If slot
				' c's data is "1", four 9-pixel bands just outside the rectangle give cursor case
				' 4.
				c = CInt(Val(nthfield(ObjDt(Sseit, io), 2)))
				If ObjDt(Sseit, c) = "1" Then ' border
					If eventArgs.X > ObjX0(Sseit, io) - 9 And eventArgs.X < ObjX0(Sseit, io) And eventArgs.Y > ObjY0(Sseit, io) - 9 And eventArgs.Y < ObjY1(Sseit, io) + 9 Then
						Eingriff = 4
					End If
					If eventArgs.X > ObjX1(Sseit, io) And eventArgs.X < ObjX1(Sseit, io) + 9 And eventArgs.Y > ObjY0(Sseit, io) - 9 And eventArgs.Y < ObjY1(Sseit, io) + 9 Then
						Eingriff = 4
					End If
					If eventArgs.X > ObjX0(Sseit, io) - 9 And eventArgs.X < ObjX1(Sseit, io) + 9 And eventArgs.Y > ObjY0(Sseit, io) - 9 And eventArgs.Y < ObjY0(Sseit, io) Then
						Eingriff = 4
					End If
					If eventArgs.X > ObjX0(Sseit, io) - 9 And eventArgs.X < ObjX1(Sseit, io) + 9 And eventArgs.Y > ObjY1(Sseit, io) And eventArgs.Y < ObjY1(Sseit, io) + 9 Then
						Eingriff = 4
					End If
				End If
			End If
			If ObjIs(Sseit, io) = 11 Then
				If eventArgs.X > ObjX0(Sseit, io) And eventArgs.X < ObjX1(Sseit, io) And eventArgs.Y > ObjY0(Sseit, io) And eventArgs.Y < ObjY1(Sseit, io) Then
					Eingriff = 3
				End If
			End If
		Next io
		' Value 0 means no object was hit, so the default cursor comes back.
		If Eingriff = 0 Then
			WhichCan(CanIndex).Cursor = System.Windows.Forms.Cursors.Default
		End If
		If Eingriff = 1 Then
			WhichCan(CanIndex).Cursor = curMovie
		End If
		If Eingriff = 2 Then
			WhichCan(CanIndex).Cursor = curSound
		End If
		If Eingriff = 3 Then
			WhichCan(CanIndex).Cursor = curLink
		End If
		If Eingriff = 4 Then
			WhichCan(CanIndex).Cursor = CurBrell
		End If
		
	End Sub
	
	Private Sub mnuAlbum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbum.Click
		DoMenuVueAlbum()
	End Sub
	Private Sub DoMenuVueAlbum()
		' Records that the album was shown, then hands setup to ModuleInit.InitAlbum with argument
		' 1.
		AlbumWasShown = True
		ModuleInit.InitAlbum(1)
	End Sub
End Class
