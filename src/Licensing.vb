' Declares an empty public Licensing class with no members.
Imports System.Object


Public Class Licensing
End Class
