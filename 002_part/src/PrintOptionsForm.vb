' Shows a print dialog that lists the installed printers, shows the selected printer's status,
' driver, port and comment, and writes the chosen printer, page range, copy count, collation and
' print-to-file choice into the PrinterSettings object passed to the constructor. The Load handler
' fills the printer list and restores the last selected index from an ini file. Selecting an entry
' makes cbPrinterChanged query the spooler through GetPrinterInfo and PrinterStateToString. The
' FormClosing handler checks the range and copies, then writes the settings back and saves the
' printer index, while the radio, text and copies handlers keep the range fields and collate
' controls in step.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Public NotInheritable Class PrintOptionsForm
    Inherits System.Windows.Forms.Form

#Region "PInvokeStructures"
    ''' <summary>
    ''' Mirrors the PRINTER_INFO_2 layout that GetPrinter returns at level 2. The field order must
    ''' match it, because PtrToStructure fills the fields in declaration order from the native
    ''' buffer.
    ''' </summary>
    Private Structure PrinterInfo
        Public ServerName As String
        Public PrinterName As String
        Public ShareName As String
        Public PortName As String
        Public DriverName As String
        Public Comment As String
        Public Location As String
        Public DevModeHandle As IntPtr
        Public SeparatorFile As String
        Public PrintProcessor As String
        Public DataType As String
        Public Parameters As String
        Public SecurityDescriptorHandle As IntPtr
        Public Attributes As Int32
        Public Priority As Int32
        Public DefaultPriority As Int32
        Public StartTime As Int32
        Public UntilTime As Int32
        Public Status As Int32
        Public JobCount As Int32
        Public AveragePagesPerMinute As Int32
    End Structure
#End Region

    ''' <summary>
    ''' Returns nonzero on success and puts the printer handle in phPrinter; a zero pDefault
    ''' requests default access.
    ''' </summary>
    <DllImport("winspool.drv", EntryPoint:="OpenPrinter", CharSet:=CharSet.Auto)> _
    Private Shared Function OpenPrinter( _
           ByVal pPrinterName As String, ByRef phPrinter As IntPtr, _
           ByVal pDefault As IntPtr) As Int32
    End Function
    <DllImport("winspool.drv", EntryPoint:="ClosePrinter")> _
    Private Shared Function ClosePrinter( _
           ByVal hPrinter As IntPtr) As Int32
    End Function
    ''' <summary>
    ''' At level 2 this fills pPrinter with a PRINTER_INFO_2 followed by the strings it points to,
    ''' and dwNeeded receives the number of bytes required.
    ''' </summary>
    <DllImport("winspool.drv", EntryPoint:="GetPrinter")> _
    Private Shared Function GetPrinter( _
           ByVal hPrinter As IntPtr, ByVal dwLevel As Int32, _
           ByVal pPrinter As IntPtr, ByVal dwBuf As Int32, ByRef dwNeeded As Int32) As Int32
    End Function

    ''' <summary>
    ''' The constructor replaces this with the caller's object, so the values set in form_Closing
    ''' and cbPrinterChanged change the caller's PrinterSettings directly.
    ''' </summary>
    Private printSettings As New PrinterSettings

    'ページ数
    Private pageCount As Integer
    '現在のページ
    Private currentPage As Integer

    ''' <summary>
    ''' Holds the combo index under the key "printerIndex" in a section named after
    ''' Application.ProductName; it is read on Load and written on an accepted close.
    ''' </summary>
    Private ini As IniFile = New IniFile

    ''' <summary>
    ''' 印刷設定画面を構築する
    ''' </summary>
    ''' <param name="setting"></param>
    ''' <param name="pageCount"></param>
    ''' <param name="currentPage"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal setting As PrinterSettings, ByVal pageCount As Integer, ByVal currentPage As Integer)
        MyBase.New()
        InitializeComponent()

        Me.printSettings = setting
        Me.pageCount = pageCount
        Me.currentPage = currentPage

        'コントロールを初期化する
        textFromPage.Text = "1"
        ' The To page starts at the page count, matching the all-pages range; a pageCount of 0
        ' shows "0", which form_Closing rejects because it is below 1.
        textToPage.Text = pageCount.ToString()

    End Sub

    ''' <summary>
    ''' プリンタのステータスを取得する
    ''' </summary>
    ''' <param name="printerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetPrinterInfo(ByVal printerName As String) As PrinterInfo
        Dim hPrinter As New IntPtr(0)
        Dim pPrinter As New IntPtr(0)

        Dim printerInfo As New PrinterInfo

        If OpenPrinter(printerName, hPrinter, IntPtr.Zero) = 0 Then
            Throw New Win32Exception(Marshal.GetLastWin32Error())
        End If

        Try
            Dim cbNeeded As Integer = 0
            ' The first call passes no buffer, so it only reports the required size in cbNeeded;
            ' its return value is not checked.
            GetPrinter(hPrinter, 2, IntPtr.Zero, 0, cbNeeded)
            If cbNeeded <= 0 Then
                ' A zero size leaves nothing to read. This exception, like every error in this
                ' function, reaches the caller, and cbPrinterChanged blanks its labels when that
                ' happens.
                Throw New Exception()
            End If

            pPrinter = Marshal.AllocHGlobal(cbNeeded)

            Dim cbReturn As Integer = 0

            ' The second call fills the buffer that was sized by the first call; cbReturn receives
            ' the size again.
            If GetPrinter(hPrinter, 2, pPrinter, cbNeeded, cbReturn) = 0 Then
                Throw New Win32Exception(Marshal.GetLastWin32Error())
            End If

            ' PtrToStructure copies the strings into managed strings, so the buffer can be freed
            ' in Finally while printerInfo is still used.
            printerInfo = CType(Marshal.PtrToStructure(pPrinter, GetType(PrinterInfo)), PrinterInfo)
        Finally
            ' Finally runs on every path once OpenPrinter has succeeded and closes the handle.
            ' FreeHGlobal does nothing while pPrinter is still zero, for example when the size
            ' query threw.
            ClosePrinter(hPrinter)
            Marshal.FreeHGlobal(pPrinter)
        End Try
        Return printerInfo
    End Function
    ''' <summary>
    ''' プリンタのステータスを文字列に変換する
    ''' </summary>
    ''' <param name="PrinterState"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrinterStateToString(ByVal PrinterState As Integer) As String
        Dim result As String = String.Empty

        ' Only a status holding exactly one listed bit matches a case. For example, 128 gives
        ' "オフライン", but 128 + 8 = 136 matches no case and returns an empty string, as any unlisted
        ' value does.
        Select Case PrinterState
            Case 0
                result = "準備完了"

            Case 1
                result = "一時停止中"

            Case 2
                result = "エラー"

            Case 4
                result = "削除待ち"

            Case 8
                result = "紙詰まり"

            Case 16
                result = "用紙切れ"

            Case 32
                result = "手差し給紙"

            Case 64
                result = "用紙の問題"
            Case 128
                result = "オフライン"
            Case 256
                result = "データ送受信中"
            Case 512
                result = "ビジー"
            Case 1024
                result = "印刷中"
            Case 2048
                result = "排出スペースがいっぱいです"
            Case 4096
                result = "使用できません"
            Case 8192
                result = "待機中"
            Case 16384
                result = "処理中"
            Case 32768
                result = "初期化中"
            Case 65536
                result = "ウォームアップ中"
            Case 131072
                result = "トナー残量わずか"
            Case 262144
                result = "トナー切れ"
            Case 524288
                result = "現在のページを印刷できません"
            Case 1048576
                result = "ユーザーの操作が必要です"
            Case 2097152
                result = "メモリ不足"
            Case 4194304
                result = "カバーが開いています"
            Case 8388608
                result = "サーバー状態不明"
            Case 16777216
                result = "省電力モード"

        End Select

        Return result
    End Function
    ''' <summary>
    ''' ダイアログの初期化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The icon follows the owner only when the dialog is shown with one.
        If Not Me.Owner Is Nothing Then
            Me.Icon = Me.Owner.Icon
        End If

        'インストールされているプリンタを列挙する
        Dim fPrinters As New ArrayList
        Dim defaultIndex As Integer = 0
        ' A new PrinterSettings names the default printer. If no name matches, defaultIndex
        ' stays 0.
        Dim defaultPrinter As String = New PrinterSettings().PrinterName

        For Each printer As String In PrinterSettings.InstalledPrinters
            fPrinters.Add(printer)
        Next
        ' ArrayList.Sort orders the names with the default string comparison, so the stored index
        ' points to a position in this sorted list; installing or removing a printer can change
        ' which printer that index names.
        fPrinters.Sort()

        Dim i As Integer
        For i = 0 To fPrinters.Count - 1
            Dim printer As String = fPrinters(i).ToString()
            comboPrinterName.Items.Add(printer)
            If printer = defaultPrinter.ToString() Then
                defaultIndex = i
            End If
        Next

        ' With no printers, OK and the property button are disabled, since neither has a printer
        ' to act on.
        If fPrinters.Count = 0 Then
            buttonProperty.Enabled = False
            buttonOK.Enabled = False
        End If

        labelFrom.Visible = False
        labelTo.Visible = False

        Try
            ' Setting SelectedIndex raises SelectedIndexChanged, which runs cbPrinterChanged and
            ' fills the status labels. A parse error, or an out-of-range index such as "5" saved
            ' while three printers are listed, throws and is swallowed, leaving nothing selected.
            comboPrinterName.SelectedIndex = Int32.Parse(ini.ReadValue(Application.ProductName, "printerIndex", defaultIndex.ToString()))
        Catch
        End Try


    End Sub

    ''' <summary>
    ''' 印刷を開始する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Dim pageFrom As Integer = 1
        Dim pageTo As Integer = Me.pageCount
        Dim copies As Int16 = 1
        Dim invalid As Boolean = False

        ' Cancel skips the checks, and this handler then leaves printSettings untouched.
        If DialogResult = DialogResult.Cancel Then
            Return
        End If

        '始点から終点まで
        Try
            pageFrom = Int32.Parse(Me.textFromPage.Text)
            pageTo = Int32.Parse(Me.textToPage.Text)
            ' Fix truncates the decimal before the Int16 conversion; a value beyond the Int16
            ' range throws OverflowException, which the Catch below treats as invalid.
            copies = CType(Fix(Me.numericCopies.Value), Int16)
            ' For example, From "3" and To "2" fail the pageTo < pageFrom check, and "abc" in
            ' either box makes Parse throw and lands in the Catch.
            If pageFrom < 1 Then invalid = True
            If pageTo < 1 Then invalid = True
            If pageTo < pageFrom Then invalid = True
            If copies < 1 Then invalid = True
        Catch
            invalid = True
        End Try

        If invalid = True Then
            Dim msg As String = My.Resources.PrintDialogInvalid
            MessageBox.Show(msg, My.Resources.PrintDialogTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Cancelling the close keeps the dialog open so the input can be corrected, and none
            ' of the settings below are written.
            e.Cancel = True
            Return
        End If

        '部単位で印刷
        printSettings.Collate = Me.checkCollate.Checked
        'プリンタのコピー数を変更する
        printSettings.Copies = copies
        '始点を変える
        printSettings.FromPage = pageFrom
        '終点を変える
        printSettings.ToPage = pageTo
        ' 印刷ダイアログで指定されたプリンタを選択する
        printSettings.PrinterName = Me.comboPrinterName.Text
        'ファイルへ出力する
        printSettings.PrintToFile = Me.checkPrintToFile.Checked

        ' SomePages covers both the current-page and the some-pages radios, so a single current
        ' page is passed as FromPage = ToPage.
        If radioAllPages.Checked = True Then
            Me.printSettings.PrintRange = PrintRange.AllPages
        Else
            Me.printSettings.PrintRange = PrintRange.SomePages
        End If

        ' Saved only when the close is accepted; -1 is written when nothing is selected.
        ini.WriteValue(Application.ProductName, "printerIndex", Me.comboPrinterName.SelectedIndex.ToString())

    End Sub

    ''' <summary>
    ''' プリンタのステータス
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cbPrinterChanged(ByVal sender As Object, ByVal e As EventArgs) Handles comboPrinterName.SelectedIndexChanged

        Me.printSettings.PrinterName = Me.comboPrinterName.Text
        ' Repaints the combo so the new name shows before the spooler query below runs.
        comboPrinterName.Update()

        ' 選択されたプリンタの状態を更新する
        Try
            Dim printerInfo As PrinterInfo = Me.GetPrinterInfo(Me.printSettings.PrinterName)
            Me.labelPrinterbState.Text = Me.PrinterStateToString(printerInfo.Status)
            ' The labels are read by position, top to bottom: driver, port, comment.
            Me.labelPaperKind.Text = printerInfo.DriverName
            Me.labelPaperSize.Text = printerInfo.PortName
            Me.labelPaperSource.Text = printerInfo.Comment
        Catch
            Me.labelPrinterbState.Text = ""
            Me.labelPaperKind.Text = ""
            Me.labelPaperSize.Text = ""
            Me.labelPaperSource.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' プロパティーの設定ボタンをクリックする
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub propertyButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles buttonProperty.Click
        'プリントプロパティ
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        Dim _process As System.Diagnostics.Process
        Dim _ProcessStartInfo As New System.Diagnostics.ProcessStartInfo
        Dim oBaseFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System)
        _ProcessStartInfo.FileName = oBaseFolder + "\Printing.CPL"
        ' Quotes are stripped from the name so it stays one quoted argument; for example, Foo"Bar
        ' becomes /p /n "FooBar".
        _ProcessStartInfo.Arguments = "/p /n """ + Me.printSettings.PrinterName.Replace("""", String.Empty) + """"
        _process = New System.Diagnostics.Process
        _process.StartInfo = _ProcessStartInfo
        _process.Start()
        ' Dispose releases only the Process object; the started control panel keeps running, and
        ' the cursor is restored without waiting for it.
        _process.Dispose()
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' 印刷範囲の設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub radioAllPages_checked(ByVal sender As Object, ByVal e As EventArgs) Handles radioAllPages.CheckedChanged
        ' Reacts only to becoming checked; unchecking leaves the text as it is.
        If Me.radioAllPages.Checked = True Then
            Me.textFromPage.Text = "1"
            ' The range shown is 1 to the page count.
            Me.textToPage.Text = Me.pageCount.ToString()
        End If
    End Sub
    ''' <summary>
    ''' 印刷範囲の設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub radioCurrentPage_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radioCurrentPage.CheckedChanged
        If Me.radioCurrentPage.Checked = True Then
            ' The current page is both ends of the range.
            Me.textFromPage.Text = Me.currentPage.ToString()
            Me.textToPage.Text = Me.currentPage.ToString()
        End If
    End Sub

    ''' <summary>
    ''' 印刷範囲の設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub textFromPage_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textFromPage.TextChanged
        ' The radio handlers set these boxes while focus is on a radio button, so those changes do
        ' not switch to SomePages; only typing in the box does.
        If Me.textFromPage.Focused = True Then
            Me.radioSomePages.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' 印刷範囲の設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub textToPage_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textToPage.TextChanged
        ' Same rule as textFromPage: only a change made while this box has focus selects
        ' SomePages.
        If Me.textToPage.Focused = True Then
            Me.radioSomePages.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' 部単位で印刷
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub numericCopies_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles numericCopies.ValueChanged
        ' Collation is offered only for more than one copy, so 2 enables the box and 1 disables
        ' it. A disabled box keeps its checked state, and form_Closing still copies
        ' checkCollate.Checked.
        If 1 < Me.numericCopies.Value Then
            Me.checkCollate.Enabled = True
        Else
            Me.checkCollate.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' 部単位で印刷にチェックボックスを入れた時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub checkCollate_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles checkCollate.CheckedChanged
        ' Exactly one of the two pictures is visible, chosen by the collate state.
        If Me.checkCollate.Checked Then
            Me.pictureBox2.Visible = True
            Me.pictureBox4.Visible = False
        Else
            Me.pictureBox2.Visible = False
            Me.pictureBox4.Visible = True
        End If
    End Sub
End Class
