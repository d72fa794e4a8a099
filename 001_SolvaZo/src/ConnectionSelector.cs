/*
 * A one-line search-condition editor. The user picks a field on the left, then enters a value in a
 * text box or, for a field backed by a DataView, picks a row from a bound list, and finally picks
 * a match type on the right. Fields are registered through AddItem and AddDataItem into parallel
 * arrays indexed by the field list's position, with a blank entry at position 0. Choosing a field
 * runs UpdateForSelectedField, which sets the shared FixComboFlag, swaps the value controls and
 * rebuilds the match list. GetValue and HasInvalidInput read that state, and GetState and SetState
 * save and restore the four selections as one semicolon-separated string.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Windows.Forms;

/// <summary>
/// インプットボックスコントロール
/// </summary>
public sealed class ConnectionSelector : UserControl
{
    private IContainer components;
    /// <summary>
    /// Match-type list on the right; its items are rebuilt for each field, and its text picks the
    /// code that GetInputField emits.
    /// </summary>
    private ComboBox ComboBox1;
    /// <summary>
    /// Field list; item i shows FixFieldDescription[i], so its SelectedIndex indexes every Fix
    /// array.
    /// </summary>
    private ComboBox ComboBox2;
    /// <summary>
    /// TextBox1 and ComboBox3 sit at the same spot, and UpdateForSelectedField shows only one of
    /// them at a time.
    /// </summary>
    private TextBox TextBox1;
    private ComboBox ComboBox3;
    /// <summary>
    /// Number of registered fields, counting the blank one from the constructor; slot FixCount - 1
    /// holds the newest.
    /// </summary>
    private int FixCount = 0;
    /// <summary>
    /// True when the selected field has a linked DataView; only UpdateForSelectedField sets it, and
    /// GetInputField and SetInputField read it.
    /// </summary>
    private bool FixComboFlag = false;
    /// <summary>
    /// Each Fix array has 100 slots, one per registered field, so at most 100 fields fit, the blank
    /// one included.
    /// </summary>
    private string[] FixFieldDescription = new string[100];
    private string[] FixFieldName = new string[100];
    private bool[] FixLikeFlag = new bool[100];
    private bool[] FixEqualFlag = new bool[100];
    private ImeMode[] FixImeMode = new ImeMode[100];
    private DataView[] FixLinkDataView = new DataView[100];
    private string[] FixLinkField = new string[100];
    private string[] FixLinkValue = new string[100];

    /// <summary>
    /// コンストラクタ
    /// </summary>
    public ConnectionSelector()
    {
        InitializeComponent();
        // Registers a blank field at index 0 so the list has an empty choice; selecting it clears
        // the other controls.
        AddItem(string.Empty, string.Empty, false, false, ImeMode.Off);
    }
    /// <summary>
    /// 使用したオブジェクトを破棄する
    /// </summary>
    /// <param name="disposing"></param>
    /// <remarks></remarks>
    protected override void Dispose(bool disposing)
    {
        if(disposing && components != null)
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
        this.ComboBox1 = new System.Windows.Forms.ComboBox();
        this.ComboBox2 = new System.Windows.Forms.ComboBox();
        this.TextBox1 = new System.Windows.Forms.TextBox();
        this.ComboBox3 = new System.Windows.Forms.ComboBox();
        this.SuspendLayout();
        //
        //ComboBox1
        //
        this.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        this.ComboBox1.Location = new System.Drawing.Point(400, 2);
        this.ComboBox1.MaxDropDownItems = 20;
        this.ComboBox1.Name = "ComboBox1";
        this.ComboBox1.Size = new System.Drawing.Size(100, 20);
        this.ComboBox1.TabIndex = 3;
        //
        //ComboBox2
        //
        this.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        this.ComboBox2.Location = new System.Drawing.Point(0, 2);
        this.ComboBox2.MaxDropDownItems = 20;
        this.ComboBox2.Name = "ComboBox2";
        this.ComboBox2.Size = new System.Drawing.Size(150, 20);
        this.ComboBox2.TabIndex = 0;
        this.ComboBox2.SelectedIndexChanged += new System.EventHandler(ComboBox2_SelectedIndexChanged);
        //
        //TextBox1
        //
        this.TextBox1.Location = new System.Drawing.Point(155, 2);
        this.TextBox1.Name = "TextBox1";
        this.TextBox1.Size = new System.Drawing.Size(240, 19);
        this.TextBox1.TabIndex = 1;
        //
        //ComboBox3
        //
        this.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        this.ComboBox3.Location = new System.Drawing.Point(155, 2);
        this.ComboBox3.MaxDropDownItems = 20;
        this.ComboBox3.Name = "ComboBox3";
        this.ComboBox3.Size = new System.Drawing.Size(240, 20);
        this.ComboBox3.TabIndex = 2;
        this.ComboBox3.Visible = false;
        //
        //ClsInputBox
        //
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
        this.Controls.Add(this.ComboBox1);
        this.Controls.Add(this.ComboBox2);
        this.Controls.Add(this.TextBox1);
        this.Controls.Add(this.ComboBox3);
        this.Name = "ClsInputBox";
        this.Size = new System.Drawing.Size(500, 24);
        this.Resize += new System.EventHandler(ComboInputBox_Resize);
        this.ResumeLayout(false);
        this.PerformLayout();

    }
    /// <summary>
    /// データ入力に不正がないかを確認する
    /// </summary>
    /// <returns>OKの場合はFalse / NGの場合はTrue</returns>
    /// <remarks></remarks>
    public bool HasInvalidInput()
    {
        return CheckInput();
    }
    /// <summary>
    /// データベースに与える値を取得する
    /// </summary>
    /// <returns></returns>
    /// <remarks></remarks>
    public string GetValue()
    {
        return GetInputField();
    }
    /// <summary>
    /// テーブルで指定した値を取得
    /// </summary>
    /// <returns></returns>
    /// <remarks></remarks>
    public string GetState()
    {
        return GetInputState();
    }
    /// <summary>
    /// テーブルで指定した値を設定
    /// </summary>
    /// <returns></returns>
    /// <remarks></remarks>
    public void SetState(string state)
    {
        SetInputField(state);
    }
    /// <summary>
    /// コンボボックスの項目を追加
    /// </summary>
    /// <param name="FieldDescription">コンボボックス表示名</param>
    /// <param name="FieldName">データベースフィールド名</param>
    /// <param name="LikeFlag">後方一致・完全一致の可</param>
    /// <param name="EqualFlag">前方拡張・完全拡張の可</param>
    /// <param name="ImeMode">全半角モード</param>
    /// <remarks></remarks>
    public void AddItem(string FieldDescription, string FieldName, bool LikeFlag, bool EqualFlag, ImeMode ImeMode)
    {
        // The counter is bumped first because SetFixField writes at FixCount - 1, and the
        // description added to the list then lands at the same index as the arrays.
        FixCount += 1;
        SetFixField(FieldDescription, FieldName, LikeFlag, EqualFlag, ImeMode, null, string.Empty, string.Empty);
        ComboBox2.Items.Add(FixFieldDescription[FixCount - 1]);
    }

    /// <summary>
    /// コンボボックスの項目を追加
    /// </summary>
    /// <param name="FieldDescription">項目の表示名</param>
    /// <param name="FieldName">データベースフィールド名</param>
    /// <param name="EqualFlag">前方拡張・完全拡張の可</param>
    /// <param name="LinkDataView">項目として参照するDataView</param>
    /// <param name="LinkField">表示するフィールド名</param>
    /// <param name="LinkValue">値とするフィールド名</param>
    /// <remarks></remarks>
    public void AddDataItem(string FieldDescription, string FieldName, bool EqualFlag, DataView LinkDataView, string LinkField, string LinkValue)
    {
        FixCount += 1;
        // Linked fields get LikeFlag false, so their match list offers only the partial and prefix
        // kinds, plus the extended pair when EqualFlag is set.
        SetFixField(FieldDescription, FieldName, false, EqualFlag, ImeMode.Off, LinkDataView, LinkField, LinkValue);
        ComboBox2.Items.Add(FixFieldDescription[FixCount - 1]);
    }
    /// <summary>
    /// 初期化
    /// </summary>
    /// <remarks></remarks>
    public void Reset()
    {
        // Only texts and visibility are reset; the match-list items and the registered fields
        // stay.
        ComboBox2.Text = string.Empty;
        TextBox1.Text = string.Empty;
        TextBox1.Visible = true;
        ComboBox3.Text = string.Empty;
        ComboBox3.Visible = false;
        ComboBox1.Text = string.Empty;

    }

    /// <summary>
    /// データ入力に不正がないかを確認する
    /// </summary>
    /// <returns></returns>
    /// <remarks></remarks>
    private bool CheckInput()
    {
        // Returns true for bad input. With no field chosen, nothing is checked and the result is
        // false.
        bool functionReturnValue = false;
        if(ComboBox2.Text != string.Empty)
        {
            // Field text that matches no item counts as invalid.
            if(ComboBox2.SelectedIndex == -1)
            {
                functionReturnValue = true;
            }
            // For a linked field, an empty pick sets the result to false at this point, and text
            // with no selected row sets it to true; the match-type check below still runs
            // afterwards.
            if(ComboBox3.Visible == true)
            {
                if(ComboBox3.Text == string.Empty)
                {
                    functionReturnValue = false;
                }
                else if(ComboBox3.SelectedIndex == -1)
                {
                    functionReturnValue = true;
                }
            }
            // A chosen field with no match type is always reported invalid, whatever the checks
            // above decided.
            if(ComboBox1.Text == string.Empty)
            {
                functionReturnValue = true;
            }
        }
        return functionReturnValue;
    }

    private string GetInputField()
    {
        string functionReturnValue = string.Empty;
        string EncodeType = string.Empty;
        string QuoteString = string.Empty;
        // Index of the chosen field, used to look up the Fix arrays; it is -1 when nothing is
        // selected.
        int index = ComboBox2.SelectedIndex;
        if(ComboBox2.Text != string.Empty)
        {
            // Maps the match-type text to a code; a blank or unknown text leaves the code empty.
            // Only the suffix and exact kinds wrap the value in single quotes.
            switch(ComboBox1.Text)
            {
                case "部分一致":
                    EncodeType = "LIKEBEF";
                    QuoteString = string.Empty;
                    break;
                case "前方一致":
                    EncodeType = "LIKEFRT";
                    QuoteString = string.Empty;
                    break;
                case "後方一致":
                    EncodeType = "LIKEAFT";
                    QuoteString = "'";
                    break;
                case "完全一致":
                    EncodeType = "EQUAL";
                    QuoteString = "'";
                    break;
                case "前方拡張":
                    EncodeType = "EXTFRT";
                    QuoteString = string.Empty;
                    break;
                case "完全拡張":
                    EncodeType = "EXTEQUAL";
                    QuoteString = string.Empty;
                    break;
            }
            // FixComboFlag comes from the last UpdateForSelectedField, so it reflects the
            // currently selected field.
            if(FixComboFlag == true)
            {
                if(FixLinkValue[index] != string.Empty && FixLinkField[index] != string.Empty)
                {
                    // Linked form: field name, code and the selected row's value, with no
                    // separators. For example, field CODE with exact match and value 7 gives
                    // CODEEQUAL7.
                    functionReturnValue = FixFieldName[index] + EncodeType + System.Convert.ToString(ComboBox3.SelectedValue);
                }
                else
                {
                    // When either bound column name is empty, a warning box is shown and the
                    // result is empty.
                    string MsgStr = "コードとマスターを指定してください";
                    System.Windows.Forms.MessageBox.Show(MsgStr, "警告", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    functionReturnValue = string.Empty;
                }
            }
            else
            {
                // Plain form: field NAME with exact match and text abc gives NAMEEQUAL|'abc'|, and
                // with prefix match it gives NAMELIKEFRT|abc|.
                functionReturnValue = FixFieldName[index] + EncodeType + "|" + QuoteString + TextBox1.Text + QuoteString + "|";
            }
        }
        else
        {
            functionReturnValue = string.Empty;
        }
        return functionReturnValue;
    }

    private string GetInputState()
    {
        string functionReturnValue = string.Empty;
        int index = ComboBox2.SelectedIndex;
        // The state format is field index;text;row index;match index, for example 2;a b;-1;3.
        // Semicolons in the text become spaces so that the string always splits into four parts.
        functionReturnValue = index.ToString() + ";";
        functionReturnValue = functionReturnValue + TextBox1.Text.Replace(';', ' ') + ";";
        functionReturnValue = functionReturnValue + ComboBox3.SelectedIndex.ToString() + ";";
        functionReturnValue += ComboBox1.SelectedIndex.ToString();

        return functionReturnValue;
    }

    private void SetInputField(string state)
    {
        // An empty state resets the control instead of being parsed.
        if(state == string.Empty)
        {
            Reset();
            return;
        }
        string StrData = state;
        string[] Param;
        char[] sep = new char[1];
        sep[0] = ';';
        Param = StrData.Split(sep);
        // A short or non-numeric state makes Parse or the array access throw. The empty catch
        // stops at that point and keeps whatever was already restored.
        try
        {
            // Setting the index raises SelectedIndexChanged, which already rebuilds the match list
            // before UpdateForSelectedField runs again.
            ComboBox2.SelectedIndex = int.Parse(Param[0]);
            UpdateForSelectedField();
            // Only the value kind the restored field uses is read back: the text for a plain
            // field, the row index for a linked one.
            if(FixComboFlag == false)
            {
                TextBox1.Text = Param[1];
            }
            else
            {
                ComboBox3.SelectedIndex = int.Parse(Param[2]);
            }
            // This is set after UpdateForSelectedField because that method rebuilds the match
            // list. The saved index means the same kind only if the field's flags are unchanged
            // since the state was saved.
            ComboBox1.SelectedIndex = int.Parse(Param[3]);
        }
        catch
        {
        }
    }
    private void UpdateForSelectedField()
    {
        int index = ComboBox2.SelectedIndex;
        // Blank field: clear both value controls and the match list, then stop.
        if(ComboBox2.Text == string.Empty)
        {
            TextBox1.Text = string.Empty;
            TextBox1.Visible = true;
            ComboBox3.Text = string.Empty;
            ComboBox3.Visible = false;
            ComboBox1.Text = string.Empty;
            ComboBox1.Items.Clear();
            return;
        }
        else if(index == -1)
        {
            // Text with no selected item leaves every control as it is.
            return;
        }
        // A linked DataView switches the value input to the bound list.
        if(FixLinkDataView[index] != null)
        {
            FixComboFlag = true;
        }
        else
        {
            FixComboFlag = false;
        }
        if(FixComboFlag == true)
        {
            ComboBox3.Visible = true;
            // BeginUpdate and EndUpdate bracket the data binding so the list redraws once.
            ComboBox3.BeginUpdate();
            TextBox1.Visible = false;
            TextBox1.Text = string.Empty;
            ComboBox3.DataSource = FixLinkDataView[index];
            ComboBox3.DisplayMember = FixLinkField[index];
            ComboBox3.ValueMember = FixLinkValue[index];
            ComboBox3.EndUpdate();
        }
        else
        {
            ComboBox3.Visible = false;
            ComboBox3.Text = string.Empty;
            TextBox1.Visible = true;
            TextBox1.Text = string.Empty;
            // Each plain field applies its own input mode to the text box.
            TextBox1.ImeMode = FixImeMode[index];
        }

        // The match list always starts with blank, partial and prefix; LikeFlag adds suffix and
        // exact, and EqualFlag adds the two extended kinds. For example, LikeFlag false with
        // EqualFlag true gives indexes 0 to 4, with the extended kinds at 3 and 4.
        ComboBox1.Items.Clear();
        ComboBox1.Text = string.Empty;
        ComboBox1.Items.Add(string.Empty);
        ComboBox1.Items.Add("部分一致");
        ComboBox1.Items.Add("前方一致");
        if(FixLikeFlag[index] == true)
        {
            ComboBox1.Items.Add("後方一致");
            ComboBox1.Items.Add("完全一致");
        }
        if(FixEqualFlag[index] == true)
        {
            ComboBox1.Items.Add("前方拡張");
            ComboBox1.Items.Add("完全拡張");
        }
    }
    /// <summary>
    /// Writes all eight attributes at slot FixCount - 1, so callers must increment FixCount first.
    /// </summary>
    private void SetFixField(string FieldDescription, string FieldName, bool LikeFlag, bool EqualFlag, ImeMode ImeMode, DataView LinkDataView, string LinkField, string LinkValue)
    {
        int fix = FixCount - 1;
        FixFieldDescription[fix] = FieldDescription;
        FixFieldName[fix] = FieldName;
        FixLikeFlag[fix] = LikeFlag;
        FixEqualFlag[fix] = EqualFlag;
        FixImeMode[fix] = ImeMode;
        FixLinkDataView[fix] = LinkDataView;
        FixLinkField[fix] = LinkField;
        FixLinkValue[fix] = LinkValue;
    }
    private void ComboInputBox_Resize(object sender, EventArgs e)
    {
        // Any resize snaps back to 500 by 24, the width the child controls are positioned across.
        this.Size = new System.Drawing.Size(500, 24);
    }

    private void ComboBox2_SelectedIndexChanged(object sender, EventArgs e)
    {
        // Every field change, whether by the user or by SetInputField, rebuilds the value and
        // match controls.
        UpdateForSelectedField();
    }
}
