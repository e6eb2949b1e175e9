Imports System.Drawing

''' <summary>
''' Shows the library's calls that ProScript does not make itself: a resource string, Licenses,
''' Forms, a text file written and read back, and a picture saved and loaded.
''' </summary>
Module Program

    Sub Main()
        ' Must run first: it sets ClientAssembly, the assembly that LoadResString6 on the next
        ' line reads its string table from.
        EnsureVB6LibraryInitialization()
        Console.WriteLine("String 101: " & LoadResString6(101))

        Licenses6.Add("DEMO-KEY", "Example.Control")
        For Each info As VB6LicenseInfo In Licenses6
            Console.WriteLine("Licence: " & info.LicenseKey & " for " & info.ProgId)
        Next

        Dim frm As New VB6Form With {.Caption = "Example form"}
        Load6(frm)
        Console.WriteLine("Forms loaded: " & Forms6.Count & " (" & Forms6(0).Caption & ")")
        Unload6(frm)
        Console.WriteLine("Forms loaded after Unload: " & Forms6.Count)

        Dim folder As String = IO.Path.GetTempPath()
        Dim fso As New FileSystemObject
        Dim stream As VB6TextStream = fso.CreateTextFile(IO.Path.Combine(folder, "example.txt"))
        stream.WriteLine("first line")
        stream.WriteLine("second line")
        stream.Close()
        stream = fso.OpenTextFile(IO.Path.Combine(folder, "example.txt"))
        Do Until stream.AtEndOfStream
            ' Operands are evaluated left to right, so stream.Line is read before ReadLine
            ' consumes the line it numbers.
            Console.WriteLine("Read line " & stream.Line & ": " & stream.ReadLine())
        Loop
        stream.Close()

        ' A 16 by 8 bitmap, so pixel (3,4) lies inside it (x below 16, y below 8).
        Dim picture As New Bitmap(16, 8)
        picture.SetPixel(3, 4, Color.Blue)
        SavePicture6(picture, IO.Path.Combine(folder, "example.bmp"))
        Dim loaded As Bitmap = LoadPicture6(IO.Path.Combine(folder, "example.bmp"))
        ' ToArgb values are compared instead of the colors because Color equality also compares
        ' the known-color name, which Color.Blue has and GetPixel's result does not.
        Console.WriteLine("Picture: " & loaded.Width & "x" & loaded.Height & ", pixel (3,4) blue: " & (loaded.GetPixel(3, 4).ToArgb() = Color.Blue.ToArgb()))
    End Sub

End Module
