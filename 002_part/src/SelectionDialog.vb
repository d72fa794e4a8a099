''' <summary>
''' Shows a captioned list of type names with one item preselected, and after closing reports the
''' chosen item and index and whether an OK close moved the choice away from the starting index.
''' </summary>
Public NotInheritable Class SelectionDialog

    Private _selectedIndex As Integer
    Private _ApplicationSettingHasBeenChanged As Boolean

    Public Sub New(ByVal caption As String, ByVal typeNameList() As String, ByVal selectedIndex As Integer)
        InitializeComponent()
        Me.Text = caption
        Me.listTypeName.Items.AddRange(typeNameList)
        ' A start index at or past the list's end leaves nothing selected and _selectedIndex at 0.
        If selectedIndex < typeNameList.Length Then
            Me.listTypeName.SelectedIndex = selectedIndex
            _selectedIndex = selectedIndex
        End If
    End Sub

    Public Function GetSelectedItem() As String
        Return listTypeName.SelectedItem.ToString()
    End Function

    Public Function GetSelectedIndex() As Integer
        Return Me.listTypeName.SelectedIndex
    End Function

    Public Function IsSelectionChanged() As Boolean
        Return Me._ApplicationSettingHasBeenChanged
    End Function

    Private Sub typeMode_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If Me.Owner IsNot Nothing Then
            Me.Icon = Me.Owner.Icon
        End If
    End Sub

    Private Sub typeMode_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only an OK close can set the flag: starting at 1 and closing with OK on 2 sets it, while
        ' a cancelled close never does.
        If (Me.DialogResult = System.Windows.Forms.DialogResult.OK) AndAlso _
            _selectedIndex <> Me.listTypeName.SelectedIndex Then
            _ApplicationSettingHasBeenChanged = True
        End If
    End Sub

End Class
