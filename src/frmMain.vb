' Declares state for the main form, including a GDI pixel-copy import and a shared registration
' object whose property gives the current registration result each time it is read.
Imports System.Threading
Imports System.Threading.Thread
Imports System.Resources
Imports Microsoft.VisualBasic.CallType
Imports Microsoft.VisualBasic.FileIO


Imports System.Drawing.Imaging

Partial Public Class frmMain

#Disable Warning IDE1006

#Region "Class level variables"
    Public Shared ChildForms As New ArrayList
    ''' <summary>
    ''' Copies a rectangle of pixels from the source device context to the destination one,
    ''' combining them with the raster operation given in dwRop.
    ''' </summary>
    Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Long
    Private BackgroundLoadVcards As Thread
    Private LoadNewImages As Thread
    Private BackColor1 As Color
    Private liteBlue As Color
    Private Color10 As Color
    ''' <summary>The registration check that guards the duplicate merge of frmFindDuplicates.</summary>
    Friend Shared ReadOnly cHash As New RegistrationHash
#End Region

#Enable Warning IDE1006

End Class

''' <summary>
''' MungeDB is the registration check, the same one as mdlMain.IsRegistered.
''' </summary>
Public Class RegistrationHash
    Public ReadOnly Property MungeDB As Boolean
        Get
            ' Nothing is cached, so every read calls IsRegistered again.
            Return IsRegistered()
        End Get
    End Property
End Class
