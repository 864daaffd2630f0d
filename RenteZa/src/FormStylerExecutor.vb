' Provides a form-styling executor that stores nothing: begin/end calls report success, reads
' return the caller's default, and saves discard the value. Translation goes through Crea2.trad.
' In debug builds, each new non-empty string is also logged once into a shared buffer, and
' toTranslateToClip copies that buffer to the clipboard.
Imports System.text
Imports System.Collections.Generic

Public Class FormStylerExecutor:implements IFormStylerExecutor

	''' <summary>
	''' Shared by all instances, so every executor appends its generated sDicLang.Add lines to this
	''' one buffer.
	''' </summary>
	private shared msb as new stringbuilder
	
	Private const SPLIT_LAYOUT As String = "LAYOUT_SPLIT"	


	Public Function beginRead() As Boolean _
			Implements IFormStylerExecutor.beginRead
		Return True
	End Function
	
	Public function beginWrite() As Boolean _
			Implements IFormStylerExecutor.beginWrite
		Return True
	End function
	
	Public Function endRead() As Boolean _
			Implements IFormStylerExecutor.endRead
		Return True
	End Function
	
	Public Function endWrite() As Boolean _
			Implements IFormStylerExecutor.endWrite
		Return True
	End Function

	Public shared sub toTranslateToClip()
   		' Clipboard errors are swallowed, so a failed copy reports nothing and leaves the buffer
   		' unchanged.
   		try
     		My.Computer.Clipboard.SetText(msb.tostring)
     	catch ex as exception 
     	end try
	End Sub
	
	Public Function translate(ByVal str As String) As String _
			Implements IFormStylerExecutor.translate
				
		'translate
		#if debug then
			
			
	        ' mdic lets each string be logged only once, and empty strings are never logged.
	        if not mDic.ContainsKey(str) andalso str.length >0 then
		        msb.Append("sDicLang.Add(""")
		        ' LF is dropped, CR becomes a literal \n and quotes are doubled, so Hi followed by
		        ' CR and LF is written as Hi\n inside the VB string literal.
		        msb.Append(str.Replace(ChrW(10),"").Replace(ChrW(13),"\n").Replace(Chr(34),Chr(34) + Chr(34)))
		        msb.AppendLine(""",0)")
		        mDic.Add(str,true)
	        end if
	        
		#end if
	
		' Runs in every build; the logging above happens only in debug builds.
		Return Crea2.trad(str)
	End Function

	private shared mdic as new dictionary(of string,boolean)

	''' <summary>
	''' Both read overloads ignore the key and return the default.
	''' </summary>
	Public Function read(key As String, ByVal defvalue As Single) As Single Implements IFormStylerExecutor.read
		Return defvalue
	End Function

	Public Function save(ByVal key As String, ByVal value As Single) As Boolean Implements IFormStylerExecutor.save
		Return True
	end Function

	Public Function read(key As String, ByVal defvalue As Integer) As Integer Implements IFormStylerExecutor.read
		return defvalue
	End Function

	Public Function save(ByVal key As String, ByVal value As Integer) As Boolean Implements IFormStylerExecutor.save
		Return True	
	End Function

End Class
