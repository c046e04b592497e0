' Frees the form's components container only on explicit disposal, then always hands off to the
' base form's Dispose.
Imports System.xml
Imports System.Security
Imports System.Management
Imports System.Web
Imports MC_Exam_Maker_Suite.MediaConverter
Partial Public Class MultipleChoiceQuizMaker
	Inherits BaseForm

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		' Runs even when disposing is False, so base cleanup still happens.
		MyBase.Dispose(disposing)
	End Sub


End Class
