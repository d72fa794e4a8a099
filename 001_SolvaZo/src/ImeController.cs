/*
 * Mirrors what is typed into one text box into a second text box, converting it to a chosen width
 * and kana form, by hooking window messages for the whole application. ImeController wraps a
 * private IMessageFilter: Attach hands it both text boxes and registers it with Application, and
 * Detach unregisters it. While registered, the filter sees each message before dispatch but acts
 * only while the source box has focus, and it never consumes a message. The kana mode and a narrow
 * flag are stored on the filter and read on each message, so they can be changed while it is
 * attached.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic;

/// <summary>
/// 日本語入力などの入力モードをコントロールをします
/// </summary>
public sealed class ImeController
{
    /// <summary>
    /// マイフィルタークラスオブジェクト
    /// </summary>
    /// <remarks></remarks>
    private ImeMessageFilter objIMEInput = new ImeMessageFilter();
    /// <summary>
    /// コンストラクタ
    /// </summary>
    /// <remarks></remarks>
    public ImeController()
    {
    }
    /// <summary>
    /// 入力モードを取得する（全角・半角）
    /// </summary>
    /// <returns></returns>
    /// <remarks></remarks>
    public KanaMode GetKanaMode()
    {
        return objIMEInput.GetInputMode();
    }
    /// <summary>
    /// 入力モードを設定する（全角・半角）
    /// </summary>
    /// <param name="imode">入力モード</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public void SetKanaMode(KanaMode imode)
    {
        objIMEInput.SetInputMode(imode);
    }
    /// <summary>
    /// 入力状態（漢字入力など）を取得する
    /// </summary>
    /// <returns>文字入力状態を返します（true &#8594; ON / false &#8594; OFF）</returns>
    /// <remarks></remarks>
    public bool IsImeOpen()
    {
        // Asks the OS whether the input method is open for the source text box, so Attach must
        // have run first. The answer comes from the window, not from the flag that SetImeStatus
        // writes.
        return objIMEInput.GetImeActiveMode();
    }
    /// <summary>
    /// 入力状態（漢字入力など）を設定する
    /// </summary>
    /// <param name="active">設定するモード（true &#8594; ON / false &#8594; OFF）</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public void SetImeStatus(bool active)
    {
        // Sets the filter's narrow flag, which decides whether printable ASCII characters are
        // copied; it does not change the input-method state that IsImeOpen reports.
        objIMEInput.SetImeActiveMode(active);
    }
    /// <summary>
    /// 変換文字を1文字づつ取得し、ちびっと文字列にテキストボックスに反映させます
    /// </summary>
    /// <param name="BaseTextBox">本処理を実施するテキストボックス</param>
    /// <param name="MoreTextBox">反映させるテキストボックス</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public void Attach(ref TextBox BaseTextBox, ref TextBox MoreTextBox)
    {
        // Both boxes must be set before the filter is added, because every filtered message reads
        // them.
        objIMEInput.SetExecTextBox(BaseTextBox);
        objIMEInput.SetTempTextBox(MoreTextBox);
        Application.AddMessageFilter(objIMEInput);
    }
    /// <summary>
    /// テキストボックスへの反映を解除します
    /// </summary>
    /// <returns></returns>
    /// <remarks></remarks>
    public void Detach()
    {
        // The mirrored text stays in the target box after detaching.
        Application.RemoveMessageFilter(objIMEInput);
    }

    /// <summary>
    /// Application-wide message filter that copies characters from ExecTextBox into TempTextBox;
    /// all the state it uses is set through the controller.
    /// </summary>
    private sealed class ImeMessageFilter : IMessageFilter
    {
        /// <summary>
        /// 本処理を実施するテキストボックス
        /// </summary>
        /// <remarks></remarks>
        private TextBox ExecTextBox;
        /// <summary>
        /// 反映させるテキストボックス
        /// </summary>
        /// <remarks></remarks>
        private TextBox TempTextBox;
        /// <summary>
        /// モードフラグ
        /// </summary>
        /// <remarks></remarks>
        private KanaMode ModeFlag;
        /// <summary>
        /// 全半角モード
        /// </summary>
        /// <remarks></remarks>
        bool IME_ModeNarrow = true;
        /// <summary>
        /// フィルターフラグ
        /// </summary>
        /// <remarks></remarks>
        bool IMEFilterFlag = true;
        /// <summary>
        /// 入力状態を取得する
        /// </summary>
        /// <param name="hWnd"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        [DllImport("imm32.dll")]
        private static extern int ImmGetOpenStatus(IntPtr hWnd);

        /// <summary>
        /// コンテキスト取得する
        /// </summary>
        /// <param name="hWnd"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        [DllImport("imm32.dll")]
        private static extern IntPtr ImmGetContext(IntPtr hWnd);
        /// <summary>
        /// ImeContextの解放を行います。
        /// </summary>
        /// <param name="hWnd"></param>
        /// <param name="IMC"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        [DllImport("imm32.dll")]
        private static extern int ImmReleaseContext(IntPtr hWnd, IntPtr IMC);

        /// <summary>
        /// 入力文字を取得する
        /// </summary>
        /// <param name="hWnd"></param>
        /// <param name="dwIndex"></param>
        /// <param name="lpBuf"></param>
        /// <param name="dwBufLen"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        [DllImport("imm32.dll", CharSet = CharSet.Ansi)]
        private static extern int ImmGetCompositionString(IntPtr hWnd, int dwIndex, byte[] lpBuf, int dwBufLen);

        public ImeMessageFilter()
        {
        }
        /// <summary>
        /// キーメッセージのフック
        /// </summary>
        /// <param name="m"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool PreFilterMessage(ref System.Windows.Forms.Message m)
        {
            // 256 bytes hold most composition results; a longer one gets a buffer of its length.
            byte[] ByteStr = new byte[256];
            string InsertStr = string.Empty;
            VbStrConv conv;
            // The conversion is chosen again on every message from ModeFlag, so a change made
            // through SetKanaMode applies to the next character.
            switch(ModeFlag)
            {
                case KanaMode.Narrow:
                    conv = VbStrConv.Narrow;
                    break;
                case KanaMode.Wide:
                    conv = VbStrConv.Wide;
                    break;
                case KanaMode.WideHiragana:
                    conv = VbStrConv.Wide | VbStrConv.Hiragana;
                    break;
                default:
                    conv = VbStrConv.Narrow;
                    break;
            }

            // Messages are acted on only while the source box has focus; otherwise nothing
            // happens.
            if(ExecTextBox.Focused)
            {
                // WM_IME_COMPOSITION
                if(m.Msg == 0x10F)
                {
                    // Each composition resets the pass-through flag. The loop below clears it
                    // again if the result holds a printable ASCII byte while the narrow flag is
                    // on. That stops the WM_CHAR branch from copying ASCII characters until a
                    // WM_CHAR arrives while the source box's ImeMode is Off.
                    IMEFilterFlag = true;
                    IntPtr hIMC = ImmGetContext(m.HWnd);
                    // A call with a null buffer and length 0 returns the byte length needed, which
                    // sizes the buffer for the real read.
                    int strLenHani = ImmGetCompositionString(hIMC, 0x200, null, 0);
                    if(strLenHani > ByteStr.Length)
                    {
                        ByteStr = new byte[strLenHani];
                    }
                    ImmGetCompositionString(hIMC, 0x200, ByteStr, strLenHani);
                    for(int i = 0; i < strLenHani; i++)
                    {
                        // Each byte becomes one character through Strings.Chr, and the whole
                        // string is then converted with StrConv to the chosen width or kana form.
                        InsertStr += Strings.Chr(ByteStr[i]).ToString();
                        if(32 <= ByteStr[i] && ByteStr[i] <= 126)
                        {
                            if(IME_ModeNarrow == true)
                            {
                                IMEFilterFlag = false;
                            }
                        }
                    }
                    InsertStr = Strings.StrConv(InsertStr, conv, 0).ToString();
                    // With the caret at position 0, the text goes in front of the mirror;
                    // otherwise it is appended to the end. Caret positions in between are not
                    // followed.
                    if(ExecTextBox.SelectionStart == 0)
                    {
                        TempTextBox.Text = InsertStr + TempTextBox.Text;
                    }
                    else
                    {
                        TempTextBox.Text = (TempTextBox.Text + InsertStr);
                    }
                    // Releases the context taken above, so each composition message frees what it
                    // acquired.
                    ImmReleaseContext(m.HWnd, hIMC);
                }
                // WM_CHAR
                else if(m.Msg == 0x102)
                {
                    // While the source box's input method is Off, ASCII characters are always let
                    // through.
                    if(ExecTextBox.ImeMode == ImeMode.Off)
                    {
                        IMEFilterFlag = true;
                    }
                    // Printable ASCII from 32 to 126 is copied only when both the narrow flag and
                    // the pass-through flag are set, and it is copied as typed, without StrConv.
                    if(32 <= m.WParam.ToInt32())
                    {
                        if(m.WParam.ToInt32() <= 126)
                        {
                            if(IME_ModeNarrow == true && IMEFilterFlag == true)
                            {
                                InsertStr = (Strings.Chr(((int)m.WParam)).ToString());
                            }
                        }
                    }
                    // Character 12288 becomes two ASCII spaces in Narrow mode and stays as itself
                    // in the other modes. Any other character leaves InsertStr empty, so the add
                    // below changes nothing.
                    if(m.WParam.ToInt32() == 12288)
                    {
                        if(ModeFlag == KanaMode.Narrow)
                        {
                            InsertStr = "  ";
                        }
                        else
                        {
                            InsertStr = System.Convert.ToChar(12288).ToString();
                        }
                    }

                    if(ExecTextBox.SelectionStart == 0)
                    {
                        TempTextBox.Text = InsertStr + TempTextBox.Text;
                    }
                    else
                    {
                        TempTextBox.Text = (TempTextBox.Text + InsertStr);
                    }
                }
                // WM_KEYUP
                else if(m.Msg == 0x101)
                {
                    // When the source box has been emptied, the mirror is cleared too on the next
                    // key release.
                    if(ExecTextBox.Text == string.Empty)
                    {
                        TempTextBox.Text = string.Empty;
                    }
                }
            }
            // Returning false lets every message continue to its control, so typing in the source
            // box is unaffected.
            return false;
        }
        /// <summary>
        /// 現在設定されている入力モードを取得する
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public KanaMode GetInputMode()
        {
            return ModeFlag;
        }
        /// <summary>
        /// 入力モードを設定する
        /// </summary>
        /// <param name="imode"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        public void SetInputMode(KanaMode imode)
        {
            ModeFlag = imode;
        }
        /// <summary>
        /// 現在設定されている入力状態を取得する
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool GetImeActiveMode()
        {
            // A zero open status from the OS means the input method is closed.
            if(ImmGetOpenStatus(ExecTextBox.Handle) == 0)
            {
                return false;
            }
            else
            {
                return true;
            }
        }
        /// <summary>
        /// 入力状態を設定する
        /// </summary>
        /// <param name="active"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        public void SetImeActiveMode(bool active)
        {
            // Stores only the flag read by PreFilterMessage; the OS input-method state is left as
            // it is.
            IME_ModeNarrow = active;
        }
        /// <summary>
        /// 本処理を実施するテキストボックスを指定する
        /// </summary>
        /// <param name="BaseTextBox">本処理を実施するテキストボックス</param>
        /// <remarks></remarks>
        public void SetExecTextBox(TextBox BaseTextBox)
        {
            this.ExecTextBox = BaseTextBox;
        }
        /// <summary>
        /// 反映対象となるテキストボックスを指定する
        /// </summary>
        /// <param name="MoreTextBox">反映させるテキストボックス</param>
        /// <remarks></remarks>
        public void SetTempTextBox(TextBox MoreTextBox)
        {
            this.TempTextBox = MoreTextBox;
        }
    }
}

/// <summary>
/// 入力モード（半角・全角・全角ひらがな）
/// </summary>
public enum KanaMode
{
    /// <summary>
    /// Narrow is the zero value, so a new filter starts in Narrow mode. PreFilterMessage maps
    /// Narrow to VbStrConv.Narrow, Wide to VbStrConv.Wide, and WideHiragana to Wide combined with
    /// Hiragana.
    /// </summary>
    Narrow,
    Wide,
    WideHiragana
}
