''' <summary>
''' Declares the form class Form1, which adds no members here.
''' </summary>
Public Class Form1
End Class
