''' <summary>
''' Finds, counts and closes the forms that a form owns or hosts as MDI children, matching by Name
''' alone or by Name plus Tag. Each Get method first runs its matching Count method to size the
''' result array, then walks the same collection again with the same test to fill it, so the two
''' tests must stay identical. ActivateAndRestore brings a form forward, and FindChildren and
''' CloseChildren only forward to the MDI versions.
''' </summary>
Public NotInheritable Class FormHelper

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Activates first, then leaves the minimized state only; a Normal or Maximized form keeps its
    ''' state.
    ''' </summary>
    Public Shared Sub ActivateAndRestore(ByVal targetForm As System.Windows.Forms.Form)
        targetForm.Activate()
        If targetForm.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            targetForm.WindowState = System.Windows.Forms.FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' This count sizes the array in GetOwnedFormsByName, so its name test must stay in step with
    ''' that method's loop.
    ''' </summary>
    Public Shared Function CountOwnedFormsByName(ByVal ownerForm As System.Windows.Forms.Form, ByVal name As String) As Integer
        Dim count As Integer = 0
        For Each ownedForm As System.Windows.Forms.Form In ownerForm.OwnedForms
            If ownedForm.Name = name Then
                count += 1
            End If
        Next
        Return count
    End Function

    ''' <summary>
    ''' Object.Equals allows a Nothing Tag: a form without a Tag matches only when tag is also
    ''' Nothing, and a boxed Integer 3 matches another boxed 3 by value.
    ''' </summary>
    Public Shared Function CountOwnedFormsByNameAndTag(ByVal ownerForm As System.Windows.Forms.Form, ByVal name As String, ByVal tag As Object) As Integer
        Dim count As Integer = 0
        For Each ownedForm As System.Windows.Forms.Form In ownerForm.OwnedForms
            If ownedForm.Name = name AndAlso Object.Equals(ownedForm.Tag, tag) Then
                count += 1
            End If
        Next
        Return count
    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty array, when nothing matches, so callers must test for Nothing
    ''' before reading Length; matches keep the order of OwnedForms.
    ''' </summary>
    Public Shared Function GetOwnedFormsByName(ByVal ownerForm As System.Windows.Forms.Form, ByVal name As String) As System.Windows.Forms.Form()
        Dim index As Integer
        Dim forms() As System.Windows.Forms.Form
        Dim count As Integer = CountOwnedFormsByName(ownerForm, name)
        If 0 < count Then
            ReDim forms(count - 1)
        Else
            Return Nothing
        End If
        ' index advances only on a match, so with count matches it ends at count and fills every
        ' slot.
        index = 0
        For Each ownedForm As System.Windows.Forms.Form In ownerForm.OwnedForms
            If ownedForm.Name = name Then
                forms(index) = ownedForm
                index += 1
            End If
        Next
        Return forms
    End Function

    Public Shared Function GetOwnedFormsByNameAndTag(ByVal ownerForm As System.Windows.Forms.Form, ByVal name As String, ByVal tag As Object) As System.Windows.Forms.Form()
        Dim index As Integer
        Dim forms() As System.Windows.Forms.Form
        Dim count As Integer = CountOwnedFormsByNameAndTag(ownerForm, name, tag)
        If 0 < count Then
            ReDim forms(count - 1)
        Else
            Return Nothing
        End If
        index = 0
        For Each ownedForm As System.Windows.Forms.Form In ownerForm.OwnedForms
            If ownedForm.Name = name AndAlso Object.Equals(ownedForm.Tag, tag) Then
                forms(index) = ownedForm
                index += 1
            End If
        Next
        Return forms
    End Function

    ''' <summary>
    ''' Calls Close on each owned form, then reads OwnedForms again; the result is True only when
    ''' none are left, so a form that stays open, for instance by cancelling its FormClosing event,
    ''' makes it False.
    ''' </summary>
    Public Shared Function CloseOwnedForms(ByVal ownerForm As System.Windows.Forms.Form) As Boolean
        Dim closed As Boolean = False
        For Each ownedForm As System.Windows.Forms.Form In ownerForm.OwnedForms
            ownedForm.Close()
        Next
        If ownerForm.OwnedForms.Length = 0 Then
            closed = True
        End If
        Return closed
    End Function

    ''' <summary>
    ''' Same counting as CountOwnedFormsByName but over MdiChildren, so a form that is not an MDI
    ''' container yields 0.
    ''' </summary>
    Public Shared Function CountMdiChildrenByName(ByVal parentForm As System.Windows.Forms.Form, ByVal name As String) As Integer
        Dim count As Integer = 0
        For Each childForm As System.Windows.Forms.Form In parentForm.MdiChildren
            If childForm.Name = name Then
                count += 1
            End If
        Next
        Return count
    End Function

    Public Shared Function CountMdiChildrenByNameAndTag(ByVal parentForm As System.Windows.Forms.Form, ByVal name As String, ByVal tag As Object) As Integer
        Dim count As Integer = 0
        For Each childForm As System.Windows.Forms.Form In parentForm.MdiChildren
            If childForm.Name = name AndAlso Object.Equals(childForm.Tag, tag) Then
                count += 1
            End If
        Next
        Return count
    End Function

    Public Shared Function GetMdiChildrenByName(ByVal parentForm As System.Windows.Forms.Form, ByVal name As String) As System.Windows.Forms.Form()
        Dim index As Integer
        Dim forms() As System.Windows.Forms.Form
        Dim count As Integer = CountMdiChildrenByName(parentForm, name)
        If 0 < count Then
            ReDim forms(count - 1)
        Else
            Return Nothing
        End If
        index = 0
        For Each childForm As System.Windows.Forms.Form In parentForm.MdiChildren
            If childForm.Name = name Then
                forms(index) = childForm
                index += 1
            End If
        Next
        Return forms
    End Function

    ''' <summary>
    ''' Example: with MDI children named "Detail" and tagged 3, 5 and 3, a call with "Detail" and 3
    ''' counts 2, sizes a two-slot array and fills it with the first and third child in MdiChildren
    ''' order.
    ''' </summary>
    Public Shared Function GetMdiChildrenByNameAndTag(ByVal parentForm As System.Windows.Forms.Form, ByVal name As String, ByVal tag As Object) As System.Windows.Forms.Form()
        Dim index As Integer
        Dim forms() As System.Windows.Forms.Form
        Dim count As Integer = CountMdiChildrenByNameAndTag(parentForm, name, tag)
        If 0 < count Then
            ReDim forms(count - 1)
        Else
            Return Nothing
        End If
        index = 0
        For Each childForm As System.Windows.Forms.Form In parentForm.MdiChildren
            If childForm.Name = name AndAlso Object.Equals(childForm.Tag, tag) Then
                forms(index) = childForm
                index += 1
            End If
        Next
        Return forms
    End Function

    ''' <summary>
    ''' Mirrors CloseOwnedForms: True means MdiChildren is empty after every Close call.
    ''' </summary>
    Public Shared Function CloseMdiChildren(ByVal parentForm As System.Windows.Forms.Form) As Boolean
        Dim closed As Boolean = False
        For Each childForm As System.Windows.Forms.Form In parentForm.MdiChildren
            childForm.Close()
        Next
        If parentForm.MdiChildren.Length = 0 Then
            closed = True
        End If
        Return closed
    End Function

    ''' <summary>
    ''' Same result as GetMdiChildrenByNameAndTag, including Nothing when no child matches.
    ''' </summary>
    Public Shared Function FindChildren(ByVal parentForm As System.Windows.Forms.Form, ByVal name As String, ByVal tag As Object) As System.Windows.Forms.Form()
        Return GetMdiChildrenByNameAndTag(parentForm, name, tag)
    End Function

    Public Shared Function CloseChildren(ByVal parentForm As System.Windows.Forms.Form) As Boolean
        Return CloseMdiChildren(parentForm)
    End Function

End Class
