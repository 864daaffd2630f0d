' Edits a single note in a CAD drawing. setSelection scans the document and shows the panel only
' when exactly one note is found, loading that note's title, text and border into the controls.
' The apply button writes the controls back to the note, pushes a translated context label to the
' CadPanel and redraws it. The image buttons lock the panel, change the note's image and unlock
' it. setSelection must run first, because every handler uses the note and panel it stores.
Imports netDxf
Imports netDxf.Entities
Public Class NoteEditor
	
	''' <summary>
	''' Stays True while setSelection fills the controls, so the apply handler does nothing during
	''' loading.
	''' </summary>
	Dim mIsLoading As Boolean = False
	Dim mNote As dcNote
	Dim mCad As CadPanel
	Dim mDocument As dcDocument
	
	sub setSelection(cad as CadPanel, prj as dcDocument)
		mIsLoading = True
		mCad = cad
		mDocument = prj

		dim e as new dcEnumerator(prj) 
		dim cnt as integer = 0
		while e.read(true,false,false,true)
			if typeof e.current is dcNote then
				cnt = cnt +1
				mNote = e.current
			end if	
			' Counting stops at two notes because the panel is shown only for exactly one; in that
			' case mNote holds the second note found.
			if cnt>1 then exit while
		end while
		
		if cnt=1 then
			txTitle.text = mNote.Title
			txTesto.text = mNote.Text
			
			select case mNote.Border 
				case dcNote.BorderTypes.Dash : rbdDash.checked=true
           		case dcNote.BorderTypes.DotDot : rbrdDot.checked=true
           		case dcNote.BorderTypes.Solid : rbrdsolid.checked=true
          		' Any border value other than the three listed selects the None option.
          		case else : rdbNone.checked=true
       		end select
       	
       	
       		visible=true
		else
			visible=false
		end if
		
		mIsLoading = False
	end sub
	
	private sub btnApplicaSposta_Click(sender As Object, e As EventArgs) Handles btnApplicaSposta.Click
		if mIsloading then exit sub 
		if rdbNone.checked then
           mNote.Border = dcNote.BorderTypes.None
        else if rbdDash.Checked then
           mNote.Border = dcNote.BorderTypes.Dash
        else if rbrdDot.Checked then
           mNote.Border = dcNote.BorderTypes.DotDot
        else if rbrdsolid.Checked then
           mNote.Border = dcNote.BorderTypes.Solid
       end if
		mNote.Title = txTitle.Text
		mNote.Text = txTesto.Text
		' The context label goes through dcGlob.trad before it is pushed, and Refresh then redraws
		' the panel with the new border and text.
		mCad.pushContext(dcGlob.trad("Imposta nota"))
		mCad.Refresh()
	End Sub

	Private Sub btnImage_Click(sender As Object, e As EventArgs) Handles btnImage.Click
		try
			mCad.Lock()
	    	if mNote isnot nothing then

	   			dim op as new OpenFileDialog()
	   			' The first filter entry combines all supported extensions, and the later entries
	   			' each allow one file type.
	   			op.Filter = "All|*.tif;*.png;*.jpg;*.bmp;*.emf|tif|*.tif|png|*.png|jpg|*.jpg|bmp|*.bmp|emf|*.emf"
	   			op.Title = btnImage.Text
	   			if op.ShowDialog(me) = DialogResult.OK then
	   				mNote.openImage(op.FileName)
	   				mCad.Refresh()
	   			end if

	   		end if
	   	catch ex as Exception
	   		MsgBox(ex.message)
	   	end try	
	   	' Unlock comes after the try block, so the panel is unlocked even when opening the image
	   	' throws and its message is shown.
	   	mCad.unlock(true)
	End Sub

	Private Sub ZalsalinButton1_Click(sender As Object, e As EventArgs) Handles ZalsalinButton1.Click
   		try
   			mCad.Lock()
   			if mNote isnot nothing then
   				' Passes an empty path to openImage, using the same lock, error display and unlock
   				' steps as btnImage_Click.
   				mNote.openImage("")
   				mCad.Refresh()
   			end if
   		catch ex as exception
   			msgbox(ex.message)
   		end try
   		mCad.unlock(true)
	End Sub

End Class
