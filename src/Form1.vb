''' <summary>
''' Declares the public class Form1, which defines no members of its own.
''' </summary>
Public Class Form1


End Class
