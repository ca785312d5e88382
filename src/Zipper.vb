Imports Ionic.Zip

''' <summary>
''' Zips the database at DBP into the archive NZP, and deciphers the EMQ and EMX files.
''' </summary>
Public Class Zipper
    Public DBP As String = ""
    Public NZP As String = ""

    ''' <summary>An archive already at NZP is replaced.</summary>
    Public Sub ZipIt()
        Using theZip As New ZipFile
            theZip.AddFile(DBP, "")
            theZip.Save(NZP)
        End Using
    End Sub

    ''' <summary>Crypt.DC holds the decipher; a failure comes back as its "Oeps!" text.</summary>
    Public Function DC(ByVal sText As String) As String
        Return Crypt.DC(sText)
    End Function
End Class
