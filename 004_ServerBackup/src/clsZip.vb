' Declares the clsZip class, which has no members of its own.
Imports Ionic.Zip
Imports Ionic.Zlib
Imports System.Math
Public Class clsZip

End Class
