' Holds program-wide settings: the field and template definition files beside the executable, and
' the image and template lists. It also has a helper that shows an exception's message in an error
' box.
Option Strict Off
Option Explicit On

Namespace Collect
Partial Module modMain
	
	Public PluralItemNames As String
	Public ItemNames As String
	
	''' <summary>
	''' The path is fixed when the module is first used.
	''' </summary>
	Public FieldDefinitionFile As String = StripBackSlash(PathName(Application.ExecutablePath)) & "\fieldsdefinitions.xml"
	Public TemplateDefinitionFile As String = StripBackSlash(PathName(Application.ExecutablePath)) & "\templatesdefinitions.xml"
	
	'Sort order for images (not title fields)
    Public sImagesOrder As String
    Public aImages As ArrayList
	Public aOtherImages As ArrayList
	
	Public aTemplateDefinitions As ArrayList
    Public aSpecialFieldSorts As ArrayList
	
	''' <summary>
	''' asMsg is appended after a blank line.
	''' </summary>
	Public Sub ShowErrorMessage(ByVal ex As Exception, Optional ByVal asMsg As String = Nothing)
		
		If Not asMsg Is Nothing Then
			
			MsgBox(ex.Message & vbNewLine & vbNewLine & asMsg, MsgBoxStyle.Critical, "Error")
		Else
			MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
		End If
		
	End Sub
	
End Module
End Namespace
