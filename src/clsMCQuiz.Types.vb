' Declares the enumerations and plain value structures used by the partial clsMCQuiz class, which
' implements mdlIQuiz.IMCQuiz. The structures carry no behaviour: structError groups a message,
' number, module name and line, and structPicture holds an image path, size, border and alignment.
Option Strict On
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Imports System.Management
Imports System.Web
Imports System.Security.Cryptography
Imports System.Security.Principal
Imports MC_Exam_Maker_Suite.DotNetZip_R09
Imports System.Security.AccessControl

#Region " Support Structures "

Partial Public Class clsMCQuiz
    Implements mdlIQuiz.IMCQuiz

    Public Enum PicAlignment
        Picture_Left = 0
        Picture_Middle = 1
        Picture_Right = 2
    End Enum
    Public Enum ImageMarker
        Has_Image = 0
        No_Image = -1
    End Enum

    Public Enum BrowserWindowSize
        Normal = 0
        MaximisedNoToolbar = 1
        Fullscreen = 2
    End Enum
    Public Structure structError
        Public Message As String
        Public ErrorNumber As Integer
        Public ModuleName As String
        Public Line As Integer
    End Structure

    Public Structure structAnswer
        Public Answer As String
    End Structure

    Public Structure structPicture
        Public Path As String
        Public Width As Integer
        Public Height As Integer
        Public Border As Integer
        ''' <summary>
        ''' Holds a PicAlignment value as an Integer: 0 left, 1 middle, 2 right.
        ''' </summary>
        Public Alignment As Integer
    End Structure
End Class

#End Region
