/*
 * Splits the rows of a DataView into display lines and groups those lines by a key column.
 * SetDisplayIndex runs once from the constructor in two passes. The first pass merges consecutive
 * rows with the same key text into lines of at most MaxLines rows, recording each line's first
 * row, row count and key value. The second pass gathers consecutive lines with equal key values
 * into groups and records each line's group size and its position inside the group. The getters
 * read these arrays by a 1-based line number and return 0 when that number is out of range.
 */
using System;
using System.Data;

/// <summary>
/// DataViewの内容を配列として格納する
/// </summary>
public sealed class GroupIndex
{
    /// <summary>
    /// Number of display lines; stays 0 for an empty view.
    /// </summary>
    private int m_DisplayCount;
    /// <summary>
    /// Rows merged into each line.
    /// </summary>
    private int[] m_RunLength = new int[1];
    /// <summary>
    /// View row index at which each line starts.
    /// </summary>
    private int[] m_RecordPosition = new int[1];
    /// <summary>
    /// Number of lines in the group that each line belongs to.
    /// </summary>
    private int[] m_GroupLength = new int[1];
    /// <summary>
    /// Position of each line inside its group, counted from 0.
    /// </summary>
    private int[] m_GroupIndex = new int[1];
    /// <summary>
    /// Key value of each line's first row, or null when no key column is given.
    /// </summary>
    private object[] m_GroupSwitch = new object[1];

    public GroupIndex(DataView aView, int MaxLines, string IndexField)
    {
        SetDisplayIndex(aView, MaxLines, IndexField);
    }

    /// <summary>
    /// 表示行数（配列要素数）を取得する
    /// </summary>
    /// <returns></returns>
    /// <remarks></remarks>
    public int GetGroupCount()
    {
        return m_DisplayCount;
    }

    /// <summary>
    /// 指定した行のオフセット値を取得する
    /// </summary>
    /// <param name="Index">配列要素番号（表示行）</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public int GetRunLength(int Index)
    {
        // Index is 1-based, so 1 reads slot 0; an index above the array length or below 1 yields
        // 0.
        if(m_RunLength.Length < Index || Index < 1)
        {
            return 0;
        }
        return m_RunLength[Index - 1];
    }

    /// <summary>
    /// 指定した行のレコードインデックスを取得する
    /// </summary>
    /// <param name="Index">配列要素番号（表示行）</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public int GetRunStart(int Index)
    {
        if(m_RecordPosition.Length < Index || Index < 1)
        {
            return 0;
        }
        return m_RecordPosition[Index - 1];
    }

    /// <summary>
    /// 指定した行のグループ行数を取得する
    /// </summary>
    /// <param name="Index">配列要素番号（表示行）</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public int GetGroupSize(int Index)
    {
        if(m_GroupLength.Length < Index || Index < 1)
        {
            return 0;
        }
        return m_GroupLength[Index - 1];
    }

    /// <summary>
    /// 指定した行のグループ内インデックスを取得する
    /// </summary>
    /// <param name="Index">配列要素番号（表示行）</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public int GetGroupPosition(int Index)
    {
        if(m_GroupIndex.Length < Index || Index < 1)
        {
            return 0;
        }
        return m_GroupIndex[Index - 1];
    }

    /// <summary>
    /// 指定した行のグループ値を取得する
    /// </summary>
    /// <param name="Index">配列要素番号（表示行）</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public object GetGroupValue(int Index)
    {
        if(m_GroupSwitch.Length < Index || Index < 1)
        {
            // Out of range returns a boxed integer 0 rather than null.
            return 0;
        }
        return m_GroupSwitch[Index - 1];
    }
    private void SetDisplayIndex(DataView aView, int MaxLines, string IndexField)
    {
        int DisplayIndex = 0;
        int IndexWork = 1;
        string IndexFieldWord = string.Empty;
        // An empty view returns with no lines, leaving the count at 0 and every array at one slot.
        if(aView.Count == 0)
        {
            return;
        }
        else if(IndexField != string.Empty)
        {
            // The key text of row 0 starts the comparison. With no key column, every row's text is
            // empty, so all rows compare equal and only MaxLines splits them.
            IndexFieldWord = System.Convert.ToString(aView[0][IndexField]);
        }
        //テーブル情報を配列化する
        for(int i = 0; i < aView.Count; i++)
        {
            // IndexWork of 1 means row i opens a new line, so its start position and key are
            // stored.
            if(IndexWork == 1)
            {
                m_RecordPosition[DisplayIndex] = i;
                if(IndexField != string.Empty)
                {
                    m_GroupSwitch[DisplayIndex] = aView[i][IndexField];
                }
                else
                {
                    m_GroupSwitch[DisplayIndex] = null;
                }
            }
            // Written on every row, so the line's length ends up as the number of rows merged into
            // it.
            m_RunLength[DisplayIndex] = IndexWork;
            if(i == aView.Count - 1)
            {
                break;
            }
            else if(IndexWork < MaxLines)
            {
                // The line still has room: the next row joins it if its key text matches,
                // otherwise a new line starts with that row's key. A MaxLines of 1 or less leaves
                // no room, so every row gets its own line.
                string IndexFieldWork = string.Empty;
                if(IndexField != string.Empty)
                {
                    IndexFieldWork = System.Convert.ToString(aView[i + 1][IndexField]);
                }
                else
                {
                    IndexFieldWork = string.Empty;
                }
                if(IndexFieldWord == IndexFieldWork)
                {
                    IndexWork++;
                }
                else
                {
                    IndexFieldWord = IndexFieldWork;
                    DisplayIndex++;
                    IndexWork = 1;
                    // Only the first-pass arrays grow here, to one slot per line found so far; the
                    // group arrays are rebuilt after the loop.
                    m_RunLength = ArrayHelper.Resize(m_RunLength, (DisplayIndex + 1));
                    m_RecordPosition = ArrayHelper.Resize(m_RecordPosition, (DisplayIndex + 1));
                    m_GroupSwitch = ArrayHelper.Resize(m_GroupSwitch, (DisplayIndex + 1));
                }
            }
            else
            {
                // The line is full, so the next row starts a new line even when its key is the
                // same; one key can therefore span several lines.
                string IndexFieldWork = string.Empty;
                if(IndexField != string.Empty)
                {
                    IndexFieldWork = System.Convert.ToString(aView[i + 1][IndexField]);
                }
                else
                {
                    IndexFieldWork = string.Empty;
                }
                IndexFieldWord = IndexFieldWork;
                DisplayIndex++;
                IndexWork = 1;
                m_RunLength = ArrayHelper.Resize(m_RunLength, (DisplayIndex + 1));
                m_RecordPosition = ArrayHelper.Resize(m_RecordPosition, (DisplayIndex + 1));
                m_GroupSwitch = ArrayHelper.Resize(m_GroupSwitch, (DisplayIndex + 1));
            }
        }
        // Example with keys A, A, A, B and MaxLines 2: lines start at rows 0, 2 and 3, with
        // lengths 2, 1, 1 and keys A, A, B, so the count is 3.
        m_DisplayCount = DisplayIndex + 1;

        int PrevIndex = 0;
        int PrevWork = 0;
        object PrevGroupSwitch = m_GroupSwitch[0];
        m_GroupLength = new int[m_DisplayCount];
        m_GroupIndex = new int[m_DisplayCount];
        // Without a key column, all lines form one group; for example, 3 lines give sizes 3, 3, 3
        // and positions 0, 1, 2.
        if(IndexField == string.Empty)
        {
            for(int i = 0; i < m_DisplayCount; i++)
            {
                m_GroupLength[i] = m_DisplayCount;
                m_GroupIndex[i] = i;
            }
        }
        else
        {
            // Keys are now compared with Equals on the stored values, not as text. When the key
            // changes, the lines since PrevIndex receive the finished group's size and positions
            // 0, 1, 2 and so on.
            for(int i = 0; i < m_DisplayCount; i++)
            {
                if(i != m_DisplayCount - 1)
                {
                    if(PrevGroupSwitch.Equals(m_GroupSwitch[i]))
                    {
                        PrevWork++;
                    }
                    else
                    {
                        int j = 0;
                        for(int k = PrevIndex; k < i; k++)
                        {
                            m_GroupLength[k] = PrevWork;
                            m_GroupIndex[k] = j;
                            j++;
                        }
                        PrevGroupSwitch = m_GroupSwitch[i];
                        PrevIndex = i;
                        PrevWork = 1;
                    }
                }
                else if(PrevGroupSwitch.Equals(m_GroupSwitch[i]))
                {
                    // The last line matches the open group, so it is counted in and the whole
                    // group, this line included, is written.
                    PrevWork++;
                    int j = 0;
                    for(int k = PrevIndex; k <= i; k++)
                    {
                        m_GroupLength[k] = PrevWork;
                        m_GroupIndex[k] = j;
                        j++;
                    }
                }
                else
                {
                    // The last line differs, so the open group is written and the last line
                    // becomes a group of one. In the A, A, B example this gives sizes 2, 2, 1 and
                    // positions 0, 1, 0.
                    int j = 0;
                    for(int k = PrevIndex; k < i; k++)
                    {
                        m_GroupLength[k] = PrevWork;
                        m_GroupIndex[k] = j;
                        j++;
                    }
                    m_GroupLength[i] = 1;
                    m_GroupIndex[i] = 0;
                }
            }
        }
    }
}
