Imports System.IO
Imports System.Drawing
Imports DorteTia.VB6Library.VB6Methods
Imports DorteTia.VB6Library.VB6ArrayMethods

<Assembly: System.Reflection.AssemblyVersion("2.5.0.7")>

Public Class LibraryTests

    ''' <summary>
    ''' Counts its Load events and refuses to unload until AllowUnload is set.
    ''' </summary>
    Private Class TestForm
        Inherits VB6Form
        ''' <summary>
        ''' Counters the tests read to see how many times Load and Unload were raised.
        ''' </summary>
        Public Loads As Integer
        Public UnloadsAsked As Integer
        Public AllowUnload As Boolean = True

        Private Sub Form_Load() Handles Me.Load
            Loads += 1
        End Sub

        Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
            UnloadsAsked += 1
            ' Any nonzero Cancel is what the unload test relies on to keep the form loaded.
            If Not AllowUnload Then Cancel = 1
        End Sub
    End Class

    <Fact>
    Public Sub ResourceStringsAreReadByIdFromTheClientsTable()
        ' Ids 1210 and 1211 must exist in the Library.Tests.Resources table and 4242 must not. The
        ' failure message is expected to name the missing id, and the Short id must reach the same
        ' entry as the Integer one.
        Assert.Equal("ProScript Help", LoadResString6(1210))
        Assert.Equal("ProScript ReadMe", LoadResString6(CShort(1211)))
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() LoadResString6(4242))
        Assert.Contains("4242", ex.Message)
    End Sub

    <Fact>
    Public Sub FormsAreListedWhileLoaded()
        Dim hidden As New TestForm, shown As New TestForm
        ' A constructed form that is not yet loaded must not be listed. Load6 and Show are the two
        ' ways the test brings one in.
        Assert.DoesNotContain(hidden, Forms6.Cast(Of Object))
        Load6(hidden)
        shown.Show()
        Assert.Contains(hidden, Forms6.Cast(Of Object))
        Assert.Contains(shown, Forms6.Cast(Of Object))
        Unload6(hidden)
        Unload6(shown)
        Assert.DoesNotContain(hidden, Forms6.Cast(Of Object))
        Assert.DoesNotContain(shown, Forms6.Cast(Of Object))
        ' An uncancelled Unload6 is expected to dispose the form as well as drop it from Forms6.
        Assert.True(hidden.IsDisposed AndAlso shown.IsDisposed)
    End Sub

    <Fact>
    Public Sub UnloadRaisesUnloadAndCancelKeepsTheFormLoaded()
        Dim frm As New TestForm With {.AllowUnload = False}
        Load6(frm)
        frm.Show()
        ' Show after Load6 must not raise Load again, hence a count of 1.
        Assert.Equal(1, frm.Loads)
        Unload6(frm)
        Assert.Equal(1, frm.UnloadsAsked)
        ' The cancelled unload still raised Unload once but leaves the form undisposed and listed.
        Assert.False(frm.IsDisposed)
        Assert.Contains(frm, Forms6.Cast(Of Object))
        frm.AllowUnload = True
        Unload6(frm)
        Assert.Equal(2, frm.UnloadsAsked)
        Assert.True(frm.IsDisposed)
        Assert.DoesNotContain(frm, Forms6.Cast(Of Object))
    End Sub

    <Fact>
    Public Sub LicensesKeepKeysAndProgIds()
        Dim count As Integer = Licenses6.Count
        Assert.Equal("KEY-1", Licenses6.Add("KEY-1", "Some.Control"))
        ' Licenses6 may already hold entries, so the new one is looked up at the old count. This
        ' only works if the collection is zero-based.
        Dim info As VB6LicenseInfo = Licenses6(count)
        Assert.Equal("Some.Control", info.ProgId)
        Licenses6.Remove(count)
        Assert.Equal(count, Licenses6.Count)
    End Sub

    <Fact>
    Public Sub TextStreamWrittenAndReadBack()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "lib_tests_stream.txt")
        Dim fso As New FileSystemObject
        ' The file is given other contents first, so the checks that follow show that
        ' CreateTextFile replaced them.
        File.WriteAllText(path, "replaced")
        Using ts As VB6TextStream = fso.CreateTextFile(path)
            ts.WriteLine("first line")
            ts.Write("second")
        End Using
        Using ts As VB6TextStream = fso.OpenTextFile(path, Scripting.IOMode.ForAppending)
            ts.Write(" line")
        End Using
        Using ts As VB6TextStream = fso.OpenTextFile(path)
            Assert.Equal("first line", ts.ReadLine())
            Assert.Equal(2, ts.Line)
            Assert.Equal("second line", ts.ReadAll())
            Assert.True(ts.AtEndOfStream)
        End Using
        Using ts As VB6TextStream = fso.OpenTextFile(path)
            ' Asking for 100 characters returns the whole file, because it is shorter: with a
            ' two-character NewLine it is 10 + 2 + 11 = 23 characters.
            Assert.Equal("first line" & Environment.NewLine & "second line", ts.Read(100))
        End Using
        Using ts As VB6TextStream = fso.OpenTextFile(path, Scripting.IOMode.ForWriting)
            ts.Write("new")
        End Using
        Assert.Equal("new", File.ReadAllText(path))
        Dim errNumber As Integer = 0
        Try
            ' With overwrite False on an existing file, the call is expected to fail with VB error
            ' 58, File already exists, read through Err.Number.
            fso.CreateTextFile(path, False)
        Catch
            errNumber = Err.Number
        End Try
        Assert.Equal(58, errNumber)
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub PicturesAreSavedAndLoaded()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "lib_tests_picture.bmp")
        Using bmp As New Bitmap(3, 2)
            ' The single red pixel at (1, 1) lets the round trip check pixel data as well as size.
            bmp.SetPixel(1, 1, Color.Red)
            SavePicture6(bmp, path)
        End Using
        Using pic As Bitmap = CType(LoadPicture6(path), Bitmap)
            Assert.Equal(New Size(3, 2), pic.Size)
            Assert.Equal(Color.Red.ToArgb(), pic.GetPixel(1, 1).ToArgb())
        End Using
        ' An empty path is expected to give Nothing rather than an error.
        Assert.Null(LoadPicture6(""))
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub AppGivesTheClientsVersion()
        VisualBasic6_Support.EnsureVB6LibraryInitialization()
        Assert.Equal("2.5.7", App6.Major & "." & App6.Minor & "." & App6.Revision)
    End Sub

    <Fact>
    Public Sub SizesSetFromCodeAreTwips()
        Using frm As New TestForm
            ' Sizes are set in twips at 15 twips per pixel. 2805 / 15 = 187 pixels on the
            ' underlying Form, while the VB6 property reads back the twips value.
            frm.Height = 2805
            Assert.Equal(187, CType(frm, Form).Height)
            Assert.Equal(2805.0!, frm.Height)
            Dim lbl As New VB6Label
            lbl.Top = 1800
            ' 1800 / 15 = 120: labels use the same conversion as forms.
            Assert.Equal(120, CType(lbl, Label).Top)
        End Using
    End Sub

    <Fact>
    Public Sub SplitOfEmptyStringIsEmptyArray()
        ' A UBound6 of -1 means that splitting an empty string gives an array with no elements,
        ' not one element holding an empty string.
        Assert.Equal(-1, UBound6(Split6("")))
        Assert.Equal(New String() {"SYS", "Test system"}, Split6("SYS=Test system", "="))
    End Sub

    <Fact>
    Public Sub StrKeepsTheSignPlace()
        ' Str6 puts a leading space where a minus sign would go for zero and positive numbers, for
        ' Short as well as Integer arguments.
        Assert.Equal(" 5", Str6(CShort(5)))
        Assert.Equal(" 0", Str6(0))
        Assert.Equal("-5", Str6(-5))
    End Sub

End Class
