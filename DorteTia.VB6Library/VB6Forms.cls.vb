' Presents the classic VB Forms collection over two sources. One is the WinForms open-forms list
' passed to the constructor; the other is LoadedForms, which the shared AddLoadedForm and
' RemoveLoadedForm keep up to date on the instance held in VB6Methods.Forms6. Count, Item and
' enumeration each rebuild the merged list through GetMergedCollections, whose order and filtering
' depend on EnforceOldBehavior and IncludeNetForms. The hidden startup form is skipped whenever
' open forms are scanned.
Imports System.Windows.Forms

<VB6Object("VB.Forms", DefaultMember:="Item")> _
Public Class VB6Forms
    Implements System.Collections.IEnumerable

    Public EnforceOldBehavior As Boolean = False

    Private OpenForms As FormCollection

    Friend LoadedForms As New List(Of System.Windows.Forms.Form)

    Friend Sub New(forms As FormCollection)
        OpenForms = forms
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return GetMergedCollections().Count
        End Get
    End Property

    ''' <summary>
    ''' The index is zero-based into the merged list; an out-of-range value raises the List's
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property Item(index As Integer) As Object
        Get
            Return GetMergedCollections().Item(index)
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return GetMergedCollections().GetEnumerator
    End Function

    Private Function GetMergedCollections() As List(Of System.Windows.Forms.Form)
        ' The old behavior lists open forms first, in OpenForms order, then loaded forms that are
        ' not open. Each open form found in LoadedForms is removed from it, so after the call
        ' LoadedForms holds only forms that were not open.
        If EnforceOldBehavior Then ' Return collection based on the old behavior

            Dim result As New List(Of System.Windows.Forms.Form)

            'First, add the already loaded forms to the new collection
            For Each form As System.Windows.Forms.Form In OpenForms
                If IncludeNetForms OrElse TypeOf form Is VB6Form Then
                    If Not TypeOf form Is VB6HiddenStartupForm Then result.Add(form)
                End If
                If LoadedForms.Contains(form) Then
                    LoadedForms.Remove(form)
                End If
            Next

            'Add the remaining loaded forms that were not included in the OpenForms
            result.AddRange(LoadedForms)

            Return result

        Else 'Returned collection based oon the new behavior
            If IncludeNetForms Then
                'add all the forms from OpenForms that are not in LoadedForms to the merged list, and return
                Dim result As New List(Of System.Windows.Forms.Form)

                ' Loaded forms come first, then open forms not already listed.
                result.AddRange(LoadedForms)
                For Each form As System.Windows.Forms.Form In OpenForms
                    If Not result.Contains(form) AndAlso Not (TypeOf form Is VB6HiddenStartupForm) Then result.Add(form)
                Next

                Return result
            Else
                ' Returns the live LoadedForms list rather than a copy, so forms must not be
                ' loaded or unloaded while it is being enumerated.
                Return LoadedForms
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns True at the first loaded or open form other than the excluded one. The hidden
    ''' startup form does not count, and two empty lists give False.
    ''' </summary>
    Friend Function HasOpenForms(Optional dontCountThisform As Form = Nothing) As Boolean
        For Each form As System.Windows.Forms.Form In LoadedForms
            If form Is dontCountThisform Then
                Continue For
            Else
                Return True
            End If
        Next

        For Each form As System.Windows.Forms.Form In OpenForms
            If form Is dontCountThisform OrElse TypeOf form Is VB6HiddenStartupForm Then
                Continue For
            Else
                Return True
            End If
        Next

        Return False
    End Function

    Public Property IncludeNetForms As Boolean = False

    ''' <summary>
    ''' Does nothing before VB6Methods.Forms6 exists, and ignores a form already in the list so that
    ''' each form appears once.
    ''' </summary>
    Friend Shared Sub AddLoadedForm(form As VB6Form)
        If Not VB6Methods.Forms6 Is Nothing AndAlso Not VB6Methods.Forms6.LoadedForms.Contains(form) Then
            VB6Methods.Forms6.LoadedForms.Add(form)
        End If
    End Sub

    Friend Shared Sub RemoveLoadedForm(form As VB6Form)
        If Not VB6Methods.Forms6 Is Nothing AndAlso VB6Methods.Forms6.LoadedForms.Contains(form) Then
            VB6Methods.Forms6.LoadedForms.Remove(form)
        End If
    End Sub

    Public Shared Widening Operator CType(ByVal var As VB6Variant) As VB6Forms
        Return VB6Variant.ConvertToType(Of VB6Forms)(var)
    End Operator

    Public Shared Widening Operator CType(ByVal obj As VB6Forms) As VB6Variant
        Return VB6Variant.ConvertFromType(Of VB6Forms)(obj)
    End Operator

End Class
