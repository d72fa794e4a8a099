/*
 * A toolbar user control that moves through and edits the rows of a table held by a TableManager,
 * bound to that table's default DataView through the parent form's BindingContext. Toolbar clicks,
 * Ctrl shortcuts on the parent form, the position box, the filter box and an optional attached
 * ListBox all end in PerformAction. PerformAction first runs BeforeLocalEventAction, which raises
 * NavigateRequested (able to cancel or supply column values) and saves any pending edit. It then
 * runs AfterLocalEventAction, which moves, adds, deletes, reloads, sorts or filters, and then
 * raises Navigated. Bind must run after the control sits on a form; until then PerformAction only
 * raises NavigateRequested. StartRow, PreIndex and VisibleRowCount track the attached list's
 * scroll window so it can be put back after reloads and rejected saves.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;


[DefaultEvent("NavigateRequested")]
public sealed partial class RecordNavigator : UserControl
{
    //=========================================================
    //private fields
    //=========================================================




    //member fields
    private DataEventHandler NavigateRequestedHandler = null;
    /// <summary>
    /// Handler list for Navigated, raised at the end of AfterLocalEventAction and when a pending
    /// save fails; NavigateRequestedHandler above is raised before an action. Both change only
    /// through the compare-and-swap Add/Remove methods below.
    /// </summary>
    private NavigatedEventHandler NavigatedHandler = null;

    /// <summary>
    /// Record store created by Bind; data calls go through it only while
    /// boolIsPrivivanDataManagerLive is true.
    /// </summary>
    private TableManager privivanDataManager = null;
    /// <summary>
    /// The store's default view, which bmgMain walks; Sort and RowFilter are set on it directly.
    /// </summary>
    private DataView dtvMain;
    /// <summary>
    /// Binding manager for dtvMain from the parent form's BindingContext; its Position and Count
    /// drive every move and the position display.
    /// </summary>
    private BindingManagerBase bmgMain;


    /// <summary>
    /// Becomes true only after Bind has loaded data and obtained bmgMain; while false the public
    /// getters return null or -1.
    /// </summary>
    private bool boolIsPrivivanDataManagerLive = false;

    /// <summary>
    /// Base filter expression, combined with the filter box text in DoFilterExecute.
    /// </summary>
    private string strFilter = string.Empty;
    /// <summary>
    /// Sort expression applied by the Sort action while btnFlOn is checked.
    /// </summary>
    private string strSort = string.Empty;

    /// <summary>
    /// Dock and TabStop remembered by SetDock and SetTabStop so ControlForm_Load can apply them
    /// again once the control loads.
    /// </summary>
    private DockStyle PreDock = DockStyle.Top;
    private bool PreTabStop;

    //for display control
    private ListBox ViewListbox;
    /// <summary>
    /// Number of list rows that fit the attached list, rounded up; used with StartRow to keep the
    /// current row inside the visible window.
    /// </summary>
    private int VisibleRowCount;
    /// <summary>
    /// Top visible list row, saved before an action and written back afterwards.
    /// </summary>
    private int StartRow;
    /// <summary>
    /// Selected list row saved before an action, selected again when a save is rejected.
    /// </summary>
    private int PreIndex;

    /// <summary>
    /// Current row captured before an action; AfterLocalEventAction only moves when the current row
    /// still equals this object.
    /// </summary>
    private object EditData;

    /// <summary>
    /// True after a successful Add until Update runs; while set, a Filter action reloads the view
    /// first.
    /// </summary>
    private bool boolIsNewRowPending;
    /// <summary>
    /// Set by Ctrl+Enter so KeyPressHandler swallows the key press that follows.
    /// </summary>
    private bool boolReturnKeyFlag;

    /// <summary>
    /// Column names and values from a NavigateRequested handler. The Pre pair is written into the
    /// row after a successful save, and the Post pair is handed to AddRow. Within each pair, both
    /// must be null or both arrays must have equal length.
    /// </summary>
    private string[] PreFieldColumns;
    private object[] PreFieldValues;
    private string[] PostFieldColumns;
    private object[] PostFieldValues;

    /// <summary>
    /// true -> a deletion is confirmed by the user first.
    /// </summary>
    private bool boolConfirmDelete = true;

    /// <summary>
    /// Change flag reported in Navigated. It is reset to Unchanged for each action and set to
    /// Changed after a save, add, delete or update.
    /// </summary>
    private ChangeState NextControlSetting = ChangeState.Unchanged;



    //=========================================================
    //form designer 
    //=========================================================

    private System.ComponentModel.IContainer components;
    private System.Windows.Forms.Panel pnlBeforeFilter;
    private System.Windows.Forms.Label lblCount;
    private System.Windows.Forms.Label lblSlash;
    /// <summary>
    /// One-based position box; leaving it performs a Jump.
    /// </summary>
    private System.Windows.Forms.TextBox txtCurrent;
    /// <summary>
    /// Filter text box, read by the Filter action.
    /// </summary>
    private System.Windows.Forms.TextBox txtControlBegin;
    /// <summary>
    /// Tiny box used as a focus target, so Enter in the other boxes moves focus away from them.
    /// </summary>
    private System.Windows.Forms.TextBox txtCount;

    /// <summary>
    /// Toolbar whose item order is read by index in ControlBox_ItemClicked; the separators sit at
    /// indexes 4, 8 and 10.
    /// </summary>
    private System.Windows.Forms.ToolStrip tlsControl;
    private System.Windows.Forms.ToolStripButton btnCfFirst;
    private System.Windows.Forms.ToolStripButton btnCfBack;
    private System.Windows.Forms.ToolStripButton btnCfNext;
    private System.Windows.Forms.ToolStripButton btnCfLast;
    private System.Windows.Forms.ToolStripSeparator ToolStripSeparator;
    private System.Windows.Forms.ToolStripButton btnUpdAdd;
    private System.Windows.Forms.ToolStripButton btnUpdDelete;
    private System.Windows.Forms.ToolStripButton btnUpdOK;
    private System.Windows.Forms.ToolStripSeparator ToolStripSeparator1;
    /// <summary>
    /// Toggled on each Sort click; when checked, strSort is applied to the view.
    /// </summary>
    private System.Windows.Forms.ToolStripButton btnFlOn;
    private System.Windows.Forms.ToolStripSeparator ToolStripSeparator2;
    private System.Windows.Forms.ToolStripButton btnCfFind;
    private System.Windows.Forms.ToolStripButton btnCfCls;
    
    private System.Windows.Forms.ToolTip tipGlobal;
    private System.Windows.Forms.Panel pnlAfterFilter;

    //=========================================================
    //constructor and public method
    //=========================================================

    public RecordNavigator()
    {
        // Builds the child controls only; nothing is bound until Bind is called.
        InitializeComponent();
    }


    /// <summary>
    /// Dock of the control
    /// </summary>
    public DockStyle GetDock()
    {
        return base.Dock;
    }


    public void SetDock(DockStyle value)
    {
        base.Dock = value;
        // Kept so ControlForm_Load can apply the same value again.
        PreDock = value;
    }


    /// <summary>
    /// TabStop of the control
    /// </summary>
    public bool GetTabStop()
    {
        return this.TabStop;
    }


    public void SetTabStop(bool value)
    {
        this.TabStop = value;
        // Kept so ControlForm_Load can apply the same value again.
        PreTabStop = value;
    }


    public BindingManagerBase GetBindingManager()
    {
        return this.bmgMain;
    }


    public TableManager GetRecordStore()
    {
        // Returns null until Bind succeeds and after Unbind.
        if (this.boolIsPrivivanDataManagerLive == true)
        {
            return this.privivanDataManager;
        }
        else
        {
            return null;
        }
    }


    public DataView GetDataView()
    {
        if (this.boolIsPrivivanDataManagerLive == true)
        {
            return this.privivanDataManager.GetDefaultView();
        }
        else
        {
            return null;
        }
    }


    public DataRowView GetCurrentRow()
    {
        if (this.boolIsPrivivanDataManagerLive == true)
        {
            // An empty view has no row to index, so null is returned instead.
            if (0 < bmgMain.Count)
            {
                return this.dtvMain[bmgMain.Position];
            }
            else
            {
                return null;
            }
        }
        else
        {
            return null;
        }
    }


    public int GetPosition()
    {
        if (boolIsPrivivanDataManagerLive == true)
        {
            return bmgMain.Position;
        }
        else
        {
            // -1 means no data is bound.
            return -1;
        }
    }


    public void SetPosition(int value)
    {
        if (boolIsPrivivanDataManagerLive == true)
        {
            // This move raises neither NavigateRequested nor Navigated and saves no pending edit;
            // only the status boxes are refreshed.
            bmgMain.Position = value;
            UpdateStatus();
        }
    }


    public string GetBaseFilter()
    {
        return strFilter;
    }


    public void SetBaseFilter(string value)
    {
        // Takes effect at the next Filter or ClearFilter action; the view's current RowFilter is
        // left as it is.
        strFilter = value;
    }


    public string GetSortExpression()
    {
        return strSort;
    }


    public void SetSortExpression(string value)
    {
        // Used at the next Sort action while btnFlOn is checked.
        strSort = value;
    }


    public string GetPositionText()
    {
        return txtCurrent.Text;
    }


    public void SetPositionText(string value)
    {
        // The text becomes the target of the next Jump action; bmgMain does not move here.
        txtCurrent.Text = value;
    }


    public string GetCountText()
    {
        return lblCount.Text;
    }


    public void SetCountText(string value)
    {
        lblCount.Text = value;
    }


    public string GetFilterText()
    {
        return txtControlBegin.Text;
    }


    public void SetFilterText(string value)
    {
        txtControlBegin.Text = value;
    }


    public bool GetFilterChecked()
    {
        return btnFlOn.Checked;
    }


    public void SetFilterChecked(bool value)
    {
        // The same button decides whether Sort applies strSort; a toolbar Sort click toggles it
        // before the action reads it.
        btnFlOn.Checked = value;
    }


    public ListBox GetRecordList()
    {
        return ViewListbox;
    }


    public void SetRecordList(ListBox value)
    {
        ViewListbox = value;
        if (ViewListbox != null)
        {
            // The list is kept out of the tab order; its Enter, mouse and Resize events feed the
            // scroll-window bookkeeping.
            ViewListbox.TabStop = false;
            ViewListbox.Enter +=
                new EventHandler(ViewListboxEnter);
            ViewListbox.MouseDown +=
                new MouseEventHandler(ViewListboxMouseDown);
            ViewListbox.MouseUp +=
                new MouseEventHandler(ViewListboxMouseUp);
            ViewListbox.Resize +=
                new EventHandler(ViewListboxResize);

            // Computes VisibleRowCount for the list's current size now, without waiting for a
            // resize.
            ViewListboxResize(null, null);
        }
    }


    public bool Bind(DataContainer container,
                     string baseTableName,
                     string condition,
                     string[] columns,
                     string query
                     )
    {
        // Cleared first so that a failed load leaves the navigator reporting itself unbound.
        boolIsPrivivanDataManagerLive = false;

        privivanDataManager = new TableManager(container, 
                                          baseTableName, 
                                          condition);

        // A null column list is passed straight through when called from BindSimple.
        privivanDataManager.SetUpdatableColumns(columns);

        if (privivanDataManager.LoadData(query) == false)
        {
            //Database internal error.
            return false;
        }

        dtvMain = privivanDataManager.GetDefaultView();

        // ParentForm must already be set, so Bind only works once the control has been placed on a
        // form.
        bmgMain = this.ParentForm.BindingContext[dtvMain];

        boolIsPrivivanDataManagerLive = true;

        UpdateStatus();

        return true;
    }


    public bool BindSimple(DataContainer container,
                           string baseTableName,
                           string condition,
                           string query)
    {
        // Same as Bind with no list of updatable columns.
        return Bind(container, baseTableName, condition, null, query);
    }


    public void Unbind()
    {
        // After this, the getters return null or -1 and PerformAction only raises
        // NavigateRequested.
        privivanDataManager = null;
        dtvMain = null;
        bmgMain = null;

        boolIsPrivivanDataManagerLive = false;
    }


    /// <summary>
    /// Navigator's data IO access enable 
    /// </summary>
    /// <param name="AppEvent"></param>
    /// <returns></returns>
    public ActionOutcome PerformAction(NavigationAction AppEvent)
    {
        // BeforeLocalEventAction raises NavigateRequested and saves pending edits; a cancel from
        // either stops the action before any move.
        if (BeforeLocalEventAction(AppEvent) == ActionOutcome.Cancel)
        {
            return ActionOutcome.Cancel;
        }
        else
        {
            // With no bound data there is nothing to move, so the action counts as continued.
            if (!boolIsPrivivanDataManagerLive)
            {
                return ActionOutcome.Continue;
            }

            return AfterLocalEventAction(AppEvent);
        }
    }


    public void UpdateStatus()
    {
        if (bmgMain != null)
        {
            // Position is zero-based and the box one-based, so Position 4 shows 5; when Position
            // is -1 (no current row) the box shows 0.
            txtCurrent.Text = Convert.ToString(bmgMain.Position + 1);
            lblCount.Text = bmgMain.Count.ToString();
        }
    }


    public void AddNavigateRequestedHandler(DataEventHandler handler)
    {
        // Lock-free add. The method reads the current list, combines the handler into it, and
        // swaps the result in only if the field still holds what was read. If another thread
        // replaced it meanwhile, CompareExchange returns that newer list and the loop retries with
        // it.
        DataEventHandler preHandler = this.NavigateRequestedHandler;
        DataEventHandler check;
        do
        {
            check = preHandler;
            DataEventHandler updated =
               (DataEventHandler)Delegate.Combine(check, handler);
            preHandler =
                System.Threading.Interlocked.CompareExchange<DataEventHandler>(
                ref NavigateRequestedHandler,
                updated,
                check);
        }
        while (preHandler != check);

        return;
    }


    public void RemoveNavigateRequestedHandler(DataEventHandler handler)
    {
        // Same compare-and-swap retry loop as the add, removing the handler instead.
        DataEventHandler preHandler = this.NavigateRequestedHandler;
        DataEventHandler check;
        do
        {
            check = preHandler;
            DataEventHandler updated =
                (DataEventHandler)Delegate.Remove(check, handler);
            preHandler =
                System.Threading.Interlocked.CompareExchange<DataEventHandler>(
                ref NavigateRequestedHandler,
                updated,
                check
                );
        }
        while (preHandler != check);

        return;
    }


    public void AddNavigatedEventHandler(NavigatedEventHandler handler)
    {
        // Same compare-and-swap retry loop, applied to NavigatedHandler.
        NavigatedEventHandler preHandler = this.NavigatedHandler;
        NavigatedEventHandler check;
        do
        {
            check = preHandler;
            NavigatedEventHandler updated =
               (NavigatedEventHandler)Delegate.Combine(check, handler);
            preHandler =
                System.Threading.Interlocked.CompareExchange<NavigatedEventHandler>(
                ref NavigatedHandler,
                updated,
                check);
        }
        while (preHandler != check);

        return;
    }


    public void RemoveNavigatedEventHandler(NavigatedEventHandler handler)
    {
        // Same compare-and-swap retry loop, removing from NavigatedHandler.
        NavigatedEventHandler preHandler = this.NavigatedHandler;
        NavigatedEventHandler check;
        do
        {
            check = preHandler;
            NavigatedEventHandler updated =
                (NavigatedEventHandler)Delegate.Remove(check, handler);
            preHandler =
                System.Threading.Interlocked.CompareExchange<NavigatedEventHandler>(
                ref NavigatedHandler,
                updated,
                check
                );
        }
        while (preHandler != check);

        return;
    }


    private void ReloadView()
    {
        // Shows the wait cursor while the store reloads; both paths restore the saved cursor
        // before they return.
        Cursor savedCursor = Cursor.Current;
        Cursor.Current = Cursors.WaitCursor;

        // An empty view has no current key to keep, so the store is just cleared and refreshed.
        if (bmgMain.Count == 0)
        {
            privivanDataManager.Clear();
            privivanDataManager.Refresh();

            Cursor.Current = savedCursor;

            return;
        }
        else
        {
            int preposition = bmgMain.Position;
            // The current row's key is read before the reload so the same record can be found
            // again afterwards.
            object[] keyobj = privivanDataManager.GetKeyValues(bmgMain.Position);

            // Commits any edit held by the bound controls before the store is cleared.
            bmgMain.EndCurrentEdit();

            privivanDataManager.Clear();
            privivanDataManager.Refresh();

            // If the key is still found, the position goes back to that record. Otherwise the old
            // index is kept when still in range, or else the last row is used. Example: old
            // position 7, key gone, 5 rows left, so the position becomes 4.
            int keyIndex = privivanDataManager.IndexOfKey(keyobj);

            if (0 <= keyIndex)
            {
                bmgMain.Position = keyIndex;
            }
            else
            {
                if (preposition < bmgMain.Count)
                {
                    bmgMain.Position = preposition;
                }
                else
                {
                    bmgMain.Position = bmgMain.Count - 1;       //latest
                }
            }

            // Shifts StartRow so the current row falls inside the visible window. Example:
            // VisibleRowCount 10, StartRow 0 and position 15 give StartRow 15 - 9 = 6. Position 3
            // with StartRow 5 gives StartRow 3.
            if (bmgMain.Position < StartRow) 
            {
                StartRow = bmgMain.Position;
            }
            else if (StartRow < (bmgMain.Position - (VisibleRowCount - 1)))
            {
                StartRow = bmgMain.Position - (VisibleRowCount - 1);
            }

            Cursor.Current = savedCursor;

        }
    }


    private EditOutcome UpDateExecute(string[] preupdcolumns, object[] preupdvalues)
    {
        // Throws when the column and value arrays do not pair up, before anything is saved.
        InputUpdateArguments(preupdcolumns, preupdvalues);


        //deleted situation
        if (bmgMain.Count == 0)                          
        {
            // A view emptied by a delete has no row to save.
            return EditOutcome.NoRows;
        }

        EditOutcome result;
        string message;
        // The key is read before EndCurrentEdit so the row can be found by key after the commit.
        object[] keyobj = privivanDataManager.GetKeyValues(bmgMain.Position);

        //regular
        bmgMain.EndCurrentEdit();

        // SaveRow's result sets the outcome: Conflict and Deleted become Rejected, Saved and
        // Unchanged pass through, and anything else is Failed.
        switch (privivanDataManager.SaveRow(keyobj))
        {
            case SaveResult.Conflict:                   //in database are different.
                // Puts the list's selection and scroll back before the message box. Resuming and
                // then suspending again repaints the list now, while keeping the suspension that
                // the caller later resumes.
                if (ViewListbox != null) 
                {
                    ViewListbox.SelectedIndex = PreIndex;
                    ViewListbox.TopIndex = StartRow;

                    ResumeRedraw();
                    SuspendRedraw();
                }

                message = "se7nlckaMMM7Ll7bcMOo77O/";
                MessageBox.Show(message,
                                "gsjnMMM6cL/Oocba77/",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Asterisk);

                // RefreshRow reports a ConflictChoice; only Reload rebuilds the whole view through
                // ReloadView.
                if (privivanDataManager.RefreshRow(keyobj) == ConflictChoice.Reload)
                {
                    ReloadView();
                }

                result = EditOutcome.Rejected;
                break;

            case SaveResult.Deleted:                    //in database deleted
                if (ViewListbox != null)
                {
                    ViewListbox.SelectedIndex = PreIndex;
                    ViewListbox.TopIndex = StartRow;

                    ResumeRedraw();
                    SuspendRedraw();
                }

                message = "se7nlckaMMM7Ll7bcMOo7llkcbll";
                MessageBox.Show(message,
                                "gsjnMMM6cL/Oocba77/",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Asterisk);

                // The row that SaveRow reported as Deleted is removed through DeleteRow.
                privivanDataManager.DeleteRow(keyobj, true);

                result = EditOutcome.Rejected;
                break;

            case SaveResult.Saved:
                // After the edit is saved, the handler-supplied values are written into the same
                // row, found by key, and the row is saved a second time.
                if (preupdcolumns != null && preupdvalues != null)
                {
                    DataRow workingrow = privivanDataManager.FindRow(keyobj);

                    for (int loop = 0; loop < preupdcolumns.Length; loop++)
                    {
                        workingrow[preupdcolumns[loop]] = preupdvalues[loop];
                    }

                    // Ends the row edit so the second SaveRow sees the written values.
                    workingrow.EndEdit();

                    privivanDataManager.SaveRow(keyobj);
                }

                result = EditOutcome.Saved;
                break;

            case SaveResult.Unchanged:
                result = EditOutcome.Unchanged;
                break;

            default:
                result = EditOutcome.Failed;        //An update ended in error.
                break;
        }

        return result;
    }




    private bool DeleteExecute()
    {
        // Starts true, so any DeleteRow result other than Conflict or NotFound counts as success.
        bool result = true;

        // An empty view has nothing to delete.
        if (bmgMain.Count == 0)
        {
            return false;
        }

        string message;
        DialogResult answer;

        // A NavigateRequested handler can switch this confirmation off for one action;
        // BeforeLocalEventAction resets it to true each time.
        if (boolConfirmDelete == true)
        {
            message = "ssaa7sbbLscc7MOOcb777MnbLObbOlsMosllMMMlls77cLcllOMMMM/";

            answer = MessageBox.Show(message,
                "gsjnMMM6cL/Oocba77/",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Asterisk);

            // Answering No stops the delete, and the action is reported as cancelled.
            if (answer == DialogResult.No)
            {
                return false;
            }
        }

        //regular
        object[] keyobj = privivanDataManager.GetKeyValues(bmgMain.Position);

        bmgMain.EndCurrentEdit();

        switch (privivanDataManager.DeleteRow(keyobj, true))
        {
            case DeleteResult.Conflict:

                message = "se7nlckaMMM7Ll7bcMOo77/";
                MessageBox.Show(message,
                    "gsjnMMM6cL/Oocba77/",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Asterisk);

                // After the message, the row is reloaded from the store.
                privivanDataManager.RefreshRow(keyobj);

                result = false;
                break;

            case DeleteResult.NotFound:

                // The row was not found, so the whole view is reloaded.
                ReloadView();

                result = false;
                break;
        }

        return result;
    }



    private void DoSortExecute(string strSortColumn)
    {
        // With no rows there is no current key to keep, so the sort stays as it is.
        if (bmgMain.Count == 0)                          //Nothing do
        {
            return;
        }
        else
        {
            int preposition = bmgMain.Position;

            object[] keyobj = privivanDataManager.GetKeyValues(bmgMain.Position);

            // btnFlOn decides whether the given sort is applied or the view returns to unsorted
            // order.
            if (btnFlOn.Checked == true)
            {
                dtvMain.Sort = strSortColumn;
            }
            else
            {
                dtvMain.Sort = string.Empty;
            }

            // Same repositioning as in ReloadView: follow the remembered key, else keep the old
            // index, else take the last row.
            int keyIndex = privivanDataManager.IndexOfKey(keyobj);

            if (0 <= keyIndex)
            {
                bmgMain.Position = keyIndex;
            }
            else
            {
                if (preposition < bmgMain.Count)
                {
                    bmgMain.Position = preposition;
                }
                else
                {
                    bmgMain.Position = bmgMain.Count - 1;       //latest
                }
            }

            // Same scroll-window adjustment as in ReloadView.
            if (bmgMain.Position < StartRow)
            {
                StartRow = bmgMain.Position;
            }
            else if (StartRow < (bmgMain.Position - (VisibleRowCount - 1)))
            {
                StartRow = bmgMain.Position - (VisibleRowCount - 1);
            }
        }
    }


    private void DoFilterExecute(string strFilterColumn)
    {
        string strFilterClause;

        // A clause is built only when both the filter box text and the base filter are non-empty;
        // in every other case RowFilter is set empty, which shows all rows.
        if (strFilterColumn != string.Empty)
        {
            if (strFilter != string.Empty)
            {
                strFilterClause = strFilter + "cLo7baNMOkkb6*" + strFilterColumn + "cLo7b*6;cll6*M/";
            }
            else
            {
                strFilterClause = string.Empty;
            }
        }
        else
        {
            strFilterClause = string.Empty;
        }

        dtvMain.RowFilter = strFilterClause;
    }


    private void SuspendRedraw()
    {
        // Pauses painting of the list and of every bound ComboBox while rows change; each call is
        // paired with a ResumeRedraw.
        if (ViewListbox != null)
        {
            ViewListbox.BeginUpdate();
        }

        for (int loop = 0; loop < bmgMain.Bindings.Count; loop++)
        {
            // Only controls whose exact type is ComboBox are paused; subclasses fail this type
            // comparison.
            if (bmgMain.Bindings[loop].Control.GetType() == typeof(ComboBox))
            {
                ComboBox combobox = 
                    (ComboBox)bmgMain.Bindings[loop].Control;

                combobox.BeginUpdate();
            }
        }
    }


    private void ResumeRedraw()
    {
        if (ViewListbox != null)
        {
            // EndUpdate re-enables painting, and Update paints the invalidated areas at once.
            ViewListbox.EndUpdate();
            ViewListbox.Update();
        }

        for (int loop = 0; loop < bmgMain.Bindings.Count; loop++)
        {
            if (bmgMain.Bindings[loop].Control.GetType() == typeof(ComboBox))
            {
                ComboBox combobox = (ComboBox)bmgMain.Bindings[loop].Control;
                combobox.EndUpdate();
                combobox.Update();
            }
        }
    }


    private ActionOutcome BeforeLocalEventAction(NavigationAction AppEvent)
    {
        // Per-action state is reset so values from an earlier handler call do not carry into this
        // action.
        PreFieldColumns = null;
        PreFieldValues = null;

        PostFieldColumns = null;
        PostFieldValues = null;

        boolConfirmDelete = true;

        NextControlSetting = ChangeState.Unchanged;

        DataEventArgs arguments;

        // Handlers may cancel the action, supply column/value pairs for the save and the add, and
        // switch off delete confirmation.
        if (NavigateRequestedHandler != null)
        {
            arguments = new DataEventArgs(AppEvent);

            NavigateRequestedHandler(this, arguments);

            if (arguments.GetCancel() == true)
            {
                return ActionOutcome.Cancel;
            }

            PreFieldColumns = arguments.GetUpdateColumns();
            PreFieldValues = arguments.GetUpdateValues();
            PostFieldColumns = arguments.GetInsertColumns();
            PostFieldValues = arguments.GetInsertValues();

            boolConfirmDelete = arguments.GetConfirmDelete();
        }

        // With no bound data, only the request event is raised.
        if (boolIsPrivivanDataManagerLive == false) 
        {
            return ActionOutcome.Continue;
        }


        // Throws when a handler returned mismatched arrays, before any data is touched.
        InputUpdateArguments(PreFieldColumns, PreFieldValues);
        InputUpdateArguments(PostFieldColumns, PostFieldValues);


        //Saved current position
        if (0 < bmgMain.Count)
        {
            // Snapshot of the current row; AfterLocalEventAction compares against it to tell
            // whether the save moved the position.
            EditData = bmgMain.Current;
        }
        else
        {
            EditData = null;
        }

        // For Select, StartRow and PreIndex keep the values that ViewListboxEnter recorded.
        if (ViewListbox != null && AppEvent != NavigationAction.Select)
        {
            StartRow   = ViewListbox.TopIndex;
            PreIndex    = ViewListbox.SelectedIndex;
        }


        SuspendRedraw();

        if (AppEvent == NavigationAction.Cancel && bmgMain.Count != 0)
        {
            // Cancel discards the bound controls' edit on the current row and reloads that row
            // from the store before the save step.
            dtvMain[bmgMain.Position].CancelEdit();
            privivanDataManager.RefreshRow(bmgMain.Position);
        }

        // Every action, moves included, first saves pending edits of the current row.
        EditOutcome updateResult = UpDateExecute(PreFieldColumns, PreFieldValues);

        if (ViewListbox != null)
        {
            // Puts back the scroll position the save may have disturbed.
            ViewListbox.TopIndex = StartRow;
        }

        switch(updateResult)
        {
            // A failed or rejected save cancels the action. Painting is resumed, the status boxes
            // are refreshed, the Sort click's toggle of btnFlOn is undone, and Navigated is raised
            // with Cancel.
            case EditOutcome.Failed:
            case EditOutcome.Rejected:

                ResumeRedraw();

                //fix display
                UpdateStatus();

                if (AppEvent == NavigationAction.Sort)
                {
                    btnFlOn.Checked = !btnFlOn.Checked;
                }

                if (NavigatedHandler != null)
                {
                    NavigatedHandler(this, 
                         new NavigatedEventArgs(AppEvent, 
                                                ActionOutcome.Cancel, 
                                                NextControlSetting));
                }

                return ActionOutcome.Cancel;

            case EditOutcome.Saved:

                // Reported as Changed when Navigated is raised.
                NextControlSetting = ChangeState.Changed;
                break;

            default:
               break;
        }

        ResumeRedraw();

        return ActionOutcome.Continue;
    }



    /// <summary>
    /// It notifies NavigatedHandler of an interface to the application
    /// with the result of the action of Navigator.
    /// </summary>
    /// <param name="AppEvent"></param>
    /// <returns></returns>
    private ActionOutcome AfterLocalEventAction(NavigationAction AppEvent)
    {
        ActionOutcome result = ActionOutcome.Continue;
        bool succeeded;

        // Moves only while the current row is still the one captured before the save; if the save
        // or a reload shifted the position, the move is skipped.
        if (0 < bmgMain.Count && object.Equals(bmgMain.Current, EditData))
        {
            switch (AppEvent)
            {
                case NavigationAction.Jump:
                    int position;
                    // The box is one-based and LocalPosition clamps the value. Example: text 0
                    // gives -1, clamped to 0; text 999 with 50 rows gives 998, clamped to 49.
                    // Non-numeric text leaves the position unchanged.
                    if (int.TryParse(GetPositionText(), out position))
                    {
                        LocalPosition(position - 1);
                    }
                    break;

                case NavigationAction.First:
                    lfFirst();
                    break;

                case NavigationAction.Previous:
                    lfBack();
                    break;

                case NavigationAction.Next:
                    lfNext();
                    break;

                case NavigationAction.Last:
                    lfLast();
                    break;

                default:
                    break;
            }
        }

        SuspendRedraw();

        switch (AppEvent)
        {
            case NavigationAction.Add:
                ResumeRedraw();

                // On success, lfRetrevalEnd resets the view to unfiltered and unsorted and moves
                // to its last row, and the row stays marked as pending until Update.
                succeeded = privivanDataManager.AddRow(PostFieldColumns, PostFieldValues, true);

                if (succeeded == true)
                {
                    lfRetrevalEnd();
                    boolIsNewRowPending = true;
                    NextControlSetting = ChangeState.Changed;
                }
                else
                {
                    result = ActionOutcome.Cancel;
                }
                break;

            case NavigationAction.Delete:
                // False means the user declined or the store refused the delete; either way the
                // action reports Cancel.
                succeeded = DeleteExecute();

                if (succeeded == true)
                {
                    NextControlSetting = ChangeState.Changed;
                }
                else
                {
                    result = ActionOutcome.Cancel;
                }

                if (ViewListbox != null)
                {
                    ViewListbox.TopIndex = StartRow;
                }
                break;

            case NavigationAction.Update:
                // Update reloads the whole view, keeps the current record by key, and ends the
                // pending-new-row state.
                ReloadView();

                boolIsNewRowPending = false;
                NextControlSetting = ChangeState.Changed;

                if (ViewListbox != null)
                {
                    ViewListbox.TopIndex = StartRow;
                }
                break;

            case NavigationAction.Sort:
                // The click has already toggled btnFlOn, so this either applies strSort or clears
                // the sort.
                DoSortExecute(strSort);

                if (ViewListbox != null)
                {
                    ViewListbox.TopIndex = StartRow;
                }
                break;

            case NavigationAction.Filter:
                // A row added since the last Update is reloaded before the filter is applied.
                if (boolIsNewRowPending == true)
                {
                    ReloadView();
                    boolIsNewRowPending = false;
                }

                DoFilterExecute(GetFilterText());
                break;

            case NavigationAction.ClearFilter:
                // Clears the box and the row filter together.
                SetFilterText(string.Empty);
                DoFilterExecute(string.Empty);
                break;

            default:
                break;
        }


        // Matches the SuspendRedraw above, then shows the new position and count before handlers
        // are notified.
        ResumeRedraw();

        UpdateStatus();

        if (NavigatedHandler != null)
        {
            NavigatedHandler(this, 
                new NavigatedEventArgs(AppEvent, 
                                       result, 
                                       NextControlSetting));
        }

        return result;
    }


    private void LocalPosition(int position)
    {
        // Clamps into 0..Count-1; callers only reach this with at least one row.
        if (position < 0)
        {
            position = 0;
        }
        else if (bmgMain.Count - 1 < position)
        {
            position = bmgMain.Count - 1;
        }

        bmgMain.Position = position;
    }


    /// <summary>
    /// lfFirst routine.
    /// </summary>
    private void lfFirst()
    {
        // Each move does nothing on an empty view.
        if (0 < bmgMain.Count)
        {
            bmgMain.Position = 0;
        }
    }


    /// <summary>
    /// lfBack routine.
    /// </summary>
    private void lfBack()
    {
        if (0 < bmgMain.Count)
        {
            // Stops at the first row instead of wrapping.
            if (0 < bmgMain.Position)
            {
                bmgMain.Position -= 1;
            }
        }
    }


    /// <summary>
    /// lfNext routine.
    /// </summary>
    private void lfNext()
    {
        if (0 < bmgMain.Count)
        {
            // Stops at the last row instead of wrapping.
            if (bmgMain.Position < bmgMain.Count - 1)
            {
                bmgMain.Position += 1;
            }
        }
    }


    /// <summary>
    /// lfLast routine.
    /// </summary>
    private void lfLast()
    {
        if (0 < bmgMain.Count)
        {
            bmgMain.Position = bmgMain.Count - 1;
        }
    }


    private void lfRetrevalEnd()
    {
        // Runs after a successful Add. It clears the filter text and the row filter, unchecks
        // btnFlOn, drops the sort, then moves to the last row of the full, unsorted view.
        SetFilterText(string.Empty);
        DoFilterExecute(string.Empty);

        btnFlOn.Checked = false;
        dtvMain.Sort = string.Empty;

        lfLast();
    }


    private void InputUpdateArguments(string[] fieldcolumns, object[] fieldvalues)
    {
        string message = "ssssaassOccacbbLLaaOccccbbLbaaaacobbbOccccbbLssssOccccblOkkmO7OkkkOLbbLbbOL";

        // Both null is allowed. Both non-null must have equal length, and exactly one null throws.
        // Example: two columns with three values throws.
        if (fieldcolumns != null && fieldvalues != null) 
        {
            if (fieldcolumns.Length != fieldvalues.Length)
            {
                throw new Exception(message);
            }
        }
        else
        {
            if (fieldcolumns == null && fieldvalues != null)
            {
                throw new Exception(message);
            }

            if (fieldcolumns != null && fieldvalues == null)
            {
                throw new Exception(message);
            }
        }
    }


    //---------------------------------------------------------
    //event function
    //---------------------------------------------------------

    private void ControlForm_Load(object sender, System.EventArgs e)
    {
        // Applies again the values that the setters stored before loading.
        SetDock(PreDock);
        SetTabStop(PreTabStop);

        // Shortcuts are read from the parent form's key events, not from this control's.
        ParentForm.KeyDown += 
            new KeyEventHandler(KeyDownHandler);
        ParentForm.KeyPress += 
            new KeyPressEventHandler(KeyPressHandler);
    }


    private void ControlForm_Resize(object sender, System.EventArgs e)
    {
        // Keeps the control's height equal to the toolbar's.
        Height = tlsControl.Height;
    }


    private void ControlForm_EnabledChanged(object sender, System.EventArgs e)
    {
        // Keeps both text boxes the same colour as the panels they sit in when the enabled state
        // changes.
        txtCurrent.BackColor = pnlBeforeFilter.BackColor;
        txtControlBegin.BackColor = pnlAfterFilter.BackColor;
    }


    private void KeyDownHandler(object sender, KeyEventArgs e)
    {
        // Only Ctrl combinations are handled. Each mapped key becomes a click on its toolbar
        // button, so shortcuts take the same path as the mouse.
        if (e.Control == true)
        {
            ToolStripButton workingbutton = null;
            switch (e.KeyCode)
            {
                case Keys.Home:
                    e.Handled = true;
                    workingbutton = btnCfFirst;
                    break;
                case Keys.Left:
                case Keys.Up:
                    e.Handled = true;
                    workingbutton = btnCfBack;
                    break;
                case Keys.Right:
                case Keys.Down:
                    e.Handled = true;
                    workingbutton = btnCfNext;
                    break;
                case Keys.End:
                    e.Handled = true;
                    workingbutton = btnCfLast;
                    break;
                case Keys.Insert:
                    e.Handled = true;
                    workingbutton = btnUpdAdd;
                    break;
                case Keys.Delete:
                    e.Handled = true;
                    workingbutton = btnUpdDelete;
                    break;
                case Keys.Enter:
                    e.Handled = true;
                    workingbutton = btnUpdOK;
                    // Ctrl+Enter also produces a key press; this flag lets KeyPressHandler swallow
                    // it.
                    boolReturnKeyFlag = true;
                    break;

                // These keys are listed but do nothing.
                case Keys.Select:
                    break;
                case Keys.Print:
                    break;
                case Keys.Execute:
                    break;
                case Keys.Snapshot:
                    break;

            }

            if (workingbutton != null)
            {
                ControlBox_ItemClicked(null, 
                               new ToolStripItemClickedEventArgs(workingbutton));
            }

        }
    }


    private void KeyPressHandler(object sender, KeyPressEventArgs e)
    {
        // Consumes only the one key press after Ctrl+Enter, then clears the flag.
        if (boolReturnKeyFlag == true)
        {
            e.Handled = true;
            boolReturnKeyFlag = false;
        }
    }


    private void ControlBox_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
    {
        NavigationAction action;

        // Maps by the item's position in tlsControl.Items, so reordering the toolbar changes the
        // actions. Separators at 4, 8 and 10 fall to None, as does anything else not listed.
        switch (tlsControl.Items.IndexOf(e.ClickedItem))
        {
            case 0:

                action = NavigationAction.First;
                break;

            case 1:

                action = NavigationAction.Previous;
                break;

            case 2:

                action = NavigationAction.Next;
                break;

            case 3:

                action = NavigationAction.Last;
                break;

            case 5:

                action = NavigationAction.Add;
                break;

            case 6:

                action = NavigationAction.Delete;
                break;

            case 7:

                action = NavigationAction.Update;
                break;

            case 9:

                action = NavigationAction.Sort;
                // The toggle happens before the action; BeforeLocalEventAction undoes it if the
                // pending save fails.
                btnFlOn.Checked = !btnFlOn.Checked;

                break;

            case 11:

                action = NavigationAction.Filter;
                break;

            case 12:
 
                action = NavigationAction.ClearFilter;
                break;

            default:

                action = NavigationAction.None;
                break;

        }



        // None still raises NavigateRequested, saves pending edits and raises Navigated.
        PerformAction(action);
    }


    private void ViewListboxEnter(object sender, System.EventArgs e)
    {
        // Records the current row and the list's scroll state when the list gains focus; a later
        // Select uses them as its starting state.
        if (bmgMain != null && 0 < bmgMain.Count)
        {
            EditData = bmgMain.Current;
        }
        else
        {
            EditData = null;
        }

        if (ViewListbox != null)
        {
            StartRow   = ViewListbox.TopIndex;
            PreIndex    = ViewListbox.SelectedIndex;
        }
    }


    private void ViewListboxMouseDown(object sender, MouseEventArgs e)
    {
        // Saves pending edits before the click settles on a row; MouseUp finishes the action.
        BeforeLocalEventAction(NavigationAction.Select);
    }


    private void ViewListboxMouseUp(object sender, MouseEventArgs e)
    {
        if (boolIsPrivivanDataManagerLive == true)
        {
            AfterLocalEventAction(NavigationAction.Select);
        }

        UpdateStatus();

        // Moves focus off the list to the small focus box.
        txtCount.Focus();
    }


    private void ViewListboxResize(object sender, System.EventArgs e)
    {
        if (ViewListbox != null)
        {
            // Partial rows count: a 100-pixel area with 13-pixel items gives ceil(7.69) = 8.
            VisibleRowCount = (int)Math.Ceiling((double)ViewListbox.DisplayRectangle.Height / (float)ViewListbox.ItemHeight);
        }
    }


    private void txtCurrent_KeyDown(System.Object sender, System.Windows.Forms.KeyEventArgs e)
    {
        if (e.KeyCode == Keys.Enter)
        {
            // Moving focus away fires txtCurrent_Leave, which performs the jump.
            txtCount.Focus();
        }
    }
    

    private void txtCurrent_KeyPress(System.Object sender, System.Windows.Forms.KeyPressEventArgs e)
    {
        // Marks the Enter character as handled so the text box does not process it further.
        if (e.KeyChar == '\r')
        {
            e.Handled = true;
        }
    }
    

    private void txtCurrent_Leave(System.Object sender, System.EventArgs e)
    {
        bool boolHasNonDigit = false;

        // Any non-digit character replaces the whole text before the jump; empty text passes this
        // loop unchanged.
        for (int loop = 0; loop < txtCurrent.Text.Length; loop++)
        {
            if (char.IsDigit(txtCurrent.Text, loop) == false)
            {
                boolHasNonDigit = true;
            }
        }

        if (boolHasNonDigit == true)
        {
            txtCurrent.Text = "kcak";
        }

        // Runs on every leave, even when the text was not edited.
        PerformAction(NavigationAction.Jump);
    }


    private void txtControlBegin_KeyDown(System.Object sender, System.Windows.Forms.KeyEventArgs e)
    {
        if (e.KeyCode == Keys.Enter)
        {
            // Enter in the filter box runs the same Filter action as the find button at index 11.
            txtCount.Focus();
            ControlBox_ItemClicked(null, new ToolStripItemClickedEventArgs(btnCfFind));
        }
    }
    

    private void txtControlBegin_KeyPress(System.Object sender, System.Windows.Forms.KeyPressEventArgs e)
    {
        if (e.KeyChar == '\r')
        {
            e.Handled = true;
        }
    }
    

    protected override void OnMouseWheel(MouseEventArgs e)
    {
        if (ViewListbox != null)
        {
            int winstartrow = ViewListbox.TopIndex;
            // Each standard wheel notch (Delta 120) scrolls three rows, so Delta -240 moves the
            // top row down six. Integer division drops partial notches. The result is clamped to
            // 0..Count-1.
            winstartrow -= e.Delta / 120 * 3;
            if (winstartrow < 0)
            {
                winstartrow = 0;
            }
            else if (bmgMain.Count - 1 < winstartrow)
            {
                winstartrow = bmgMain.Count - 1;
            }

            ViewListbox.TopIndex = winstartrow;

            return;
        }

        return;
    }



    protected override void Dispose(bool disposing)
    {
        if (disposing && (components != null))
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }



    #region Flows of the Windows Forms Designer

    /// <summary>
    /// Layout code for the Windows Forms designer; the order of items added to tlsControl must
    /// match the indexes used in ControlBox_ItemClicked.
    /// </summary>
    private void InitializeComponent()
    {
        this.components = new System.ComponentModel.Container();
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RecordNavigator));
        this.pnlBeforeFilter = new System.Windows.Forms.Panel();
        this.lblCount = new System.Windows.Forms.Label();
        this.lblSlash = new System.Windows.Forms.Label();
        this.txtCurrent = new System.Windows.Forms.TextBox();
        this.txtControlBegin = new System.Windows.Forms.TextBox();
        this.txtCount = new System.Windows.Forms.TextBox();
        this.tlsControl = new System.Windows.Forms.ToolStrip();
        this.btnCfFirst = new System.Windows.Forms.ToolStripButton();
        this.btnCfBack = new System.Windows.Forms.ToolStripButton();
        this.btnCfNext = new System.Windows.Forms.ToolStripButton();
        this.btnCfLast = new System.Windows.Forms.ToolStripButton();
        this.ToolStripSeparator = new System.Windows.Forms.ToolStripSeparator();
        this.btnUpdAdd = new System.Windows.Forms.ToolStripButton();
        this.btnUpdDelete = new System.Windows.Forms.ToolStripButton();
        this.btnUpdOK = new System.Windows.Forms.ToolStripButton();
        this.ToolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
        this.btnFlOn = new System.Windows.Forms.ToolStripButton();
        this.ToolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
        this.btnCfFind = new System.Windows.Forms.ToolStripButton();
        this.btnCfCls = new System.Windows.Forms.ToolStripButton();
        this.tipGlobal = new System.Windows.Forms.ToolTip(this.components);
        this.pnlAfterFilter = new System.Windows.Forms.Panel();
        this.pnlBeforeFilter.SuspendLayout();
        this.tlsControl.SuspendLayout();
        this.pnlAfterFilter.SuspendLayout();
        this.SuspendLayout();
        // 
        // pnlBeforeFilter
        // 
        this.pnlBeforeFilter.BackColor = System.Drawing.SystemColors.Window;
        this.pnlBeforeFilter.Controls.Add(this.lblCount);
        this.pnlBeforeFilter.Controls.Add(this.lblSlash);
        this.pnlBeforeFilter.Controls.Add(this.txtCurrent);
        this.pnlBeforeFilter.Location = new System.Drawing.Point(52, 4);
        this.pnlBeforeFilter.Name = "pnlBeforeFilter";
        this.pnlBeforeFilter.Size = new System.Drawing.Size(100, 16);
        this.pnlBeforeFilter.TabIndex = 2;
        // 
        // lblCount
        // 
        this.lblCount.Location = new System.Drawing.Point(60, 2);
        this.lblCount.Name = "lblCount";
        this.lblCount.Size = new System.Drawing.Size(40, 12);
        this.lblCount.TabIndex = 2;
        this.lblCount.Text = "999999";
        this.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
        // 
        // lblSlash
        // 
        this.lblSlash.BackColor = System.Drawing.SystemColors.Window;
        this.lblSlash.Location = new System.Drawing.Point(46, 2);
        this.lblSlash.Name = "lblSlash";
        this.lblSlash.Size = new System.Drawing.Size(10, 12);
        this.lblSlash.TabIndex = 1;
        this.lblSlash.Text = "/";
        this.lblSlash.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
        // 
        // txtCurrent
        // 
        this.txtCurrent.BorderStyle = System.Windows.Forms.BorderStyle.None;
        this.txtCurrent.ImeMode = System.Windows.Forms.ImeMode.Disable;
        this.txtCurrent.Location = new System.Drawing.Point(0, 2);
        this.txtCurrent.MaxLength = 6;
        this.txtCurrent.Name = "txtCurrent";
        this.txtCurrent.Size = new System.Drawing.Size(40, 12);
        this.txtCurrent.TabIndex = 0;
        this.txtCurrent.TabStop = false;
        this.txtCurrent.Tag = "kcak";
        this.txtCurrent.Text = "999999";
        this.txtCurrent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
        this.tipGlobal.SetToolTip(this.txtCurrent, "Hit Enter key and operate it.");
        this.txtCurrent.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtCurrent_KeyDown);
        this.txtCurrent.Leave += new System.EventHandler(this.txtCurrent_Leave);
        this.txtCurrent.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtCurrent_KeyPress);
        // 
        // txtControlBegin
        // 
        this.txtControlBegin.BorderStyle = System.Windows.Forms.BorderStyle.None;
        this.txtControlBegin.Location = new System.Drawing.Point(3, 2);
        this.txtControlBegin.Name = "txtControlBegin";
        this.txtControlBegin.Size = new System.Drawing.Size(114, 12);
        this.txtControlBegin.TabIndex = 0;
        this.txtControlBegin.TabStop = false;
        this.txtControlBegin.Tag = "kcak";
        this.tipGlobal.SetToolTip(this.txtControlBegin, "Create a filter with character strings.");
        this.txtControlBegin.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtControlBegin_KeyDown);
        this.txtControlBegin.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtControlBegin_KeyPress);
        // 
        // txtCount
        // 
        this.txtCount.BorderStyle = System.Windows.Forms.BorderStyle.None;
        this.txtCount.Location = new System.Drawing.Point(5, 5);
        this.txtCount.Name = "txtCount";
        this.txtCount.Size = new System.Drawing.Size(10, 12);
        this.txtCount.TabIndex = 0;
        // 
        // tlsControl
        // 
        this.tlsControl.CanOverflow = false;
        this.tlsControl.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
        this.tlsControl.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnCfFirst,
            this.btnCfBack,
            this.btnCfNext,
            this.btnCfLast,
            this.ToolStripSeparator,
            this.btnUpdAdd,
            this.btnUpdDelete,
            this.btnUpdOK,
            this.ToolStripSeparator1,
            this.btnFlOn,
            this.ToolStripSeparator2,
            this.btnCfFind,
            this.btnCfCls});
        this.tlsControl.Location = new System.Drawing.Point(0, 0);
        this.tlsControl.Name = "tlsControl";
        this.tlsControl.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
        this.tlsControl.Size = new System.Drawing.Size(600, 25);
        this.tlsControl.TabIndex = 1;
        this.tlsControl.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.ControlBox_ItemClicked);
        // 
        // btnCfFirst
        // 
        this.btnCfFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.btnCfFirst.Image = ((System.Drawing.Image)(resources.GetObject("btnCfFirst.Image")));
        this.btnCfFirst.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.btnCfFirst.Margin = new System.Windows.Forms.Padding(2, 1, 0, 2);
        this.btnCfFirst.Name = "btnCfFirst";
        this.btnCfFirst.Size = new System.Drawing.Size(23, 22);
        this.btnCfFirst.ToolTipText = "It moves it to the first data.";
        // 
        // btnCfBack
        // 
        this.btnCfBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.btnCfBack.Image = ((System.Drawing.Image)(resources.GetObject("btnCfBack.Image")));
        this.btnCfBack.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.btnCfBack.Name = "btnCfBack";
        this.btnCfBack.Size = new System.Drawing.Size(23, 22);
        this.btnCfBack.ToolTipText = "It moves it to the previous data.";
        // 
        // btnCfNext
        // 
        this.btnCfNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.btnCfNext.Image = ((System.Drawing.Image)(resources.GetObject("btnCfNext.Image")));
        this.btnCfNext.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.btnCfNext.Margin = new System.Windows.Forms.Padding(108, 1, 0, 2);
        this.btnCfNext.Name = "btnCfNext";
        this.btnCfNext.Size = new System.Drawing.Size(23, 22);
        this.btnCfNext.ToolTipText = "It moves it to the next data.";
        // 
        // btnCfLast
        // 
        this.btnCfLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.btnCfLast.Image = ((System.Drawing.Image)(resources.GetObject("btnCfLast.Image")));
        this.btnCfLast.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.btnCfLast.Name = "btnCfLast";
        this.btnCfLast.Size = new System.Drawing.Size(23, 22);
        this.btnCfLast.ToolTipText = "It moves it to the last data.";
        // 
        // ToolStripSeparator
        // 
        this.ToolStripSeparator.Name = "ToolStripSeparator";
        this.ToolStripSeparator.Size = new System.Drawing.Size(6, 25);
        // 
        // btnUpdAdd
        // 
        this.btnUpdAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.btnUpdAdd.Image = ((System.Drawing.Image)(resources.GetObject("btnUpdAdd.Image")));
        this.btnUpdAdd.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.btnUpdAdd.Name = "btnUpdAdd";
        this.btnUpdAdd.Size = new System.Drawing.Size(23, 22);
        this.btnUpdAdd.ToolTipText = "It adds a new data. (The data after access becomes object.)";
        // 
        // btnUpdDelete
        // 
        this.btnUpdDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.btnUpdDelete.Image = ((System.Drawing.Image)(resources.GetObject("btnUpdDelete.Image")));
        this.btnUpdDelete.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.btnUpdDelete.Name = "btnUpdDelete";
        this.btnUpdDelete.Size = new System.Drawing.Size(23, 22);
        this.btnUpdDelete.ToolTipText = "Data of object are deleted.";
        // 
        // btnUpdOK
        // 
        this.btnUpdOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.btnUpdOK.Image = ((System.Drawing.Image)(resources.GetObject("btnUpdOK.Image")));
        this.btnUpdOK.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.btnUpdOK.Name = "btnUpdOK";
        this.btnUpdOK.Size = new System.Drawing.Size(23, 22);
        this.btnUpdOK.ToolTipText = "A new data is added.(Return key of the number keypad can be used.)";
        // 
        // ToolStripSeparator1
        // 
        this.ToolStripSeparator1.Name = "ToolStripSeparator1";
        this.ToolStripSeparator1.Size = new System.Drawing.Size(6, 25);
        // 
        // btnFlOn
        // 
        this.btnFlOn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.btnFlOn.Image = ((System.Drawing.Image)(resources.GetObject("btnFlOn.Image")));
        this.btnFlOn.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.btnFlOn.Name = "btnFlOn";
        this.btnFlOn.Size = new System.Drawing.Size(23, 22);
        this.btnFlOn.ToolTipText = "It selects the adaptation of the filter.";
        // 
        // ToolStripSeparator2
        // 
        this.ToolStripSeparator2.Name = "ToolStripSeparator2";
        this.ToolStripSeparator2.Size = new System.Drawing.Size(6, 25);
        // 
        // btnCfFind
        // 
        this.btnCfFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.btnCfFind.Image = ((System.Drawing.Image)(resources.GetObject("btnCfFind.Image")));
        this.btnCfFind.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.btnCfFind.Margin = new System.Windows.Forms.Padding(128, 1, 0, 2);
        this.btnCfFind.Name = "btnCfFind";
        this.btnCfFind.Size = new System.Drawing.Size(23, 22);
        this.btnCfFind.ToolTipText = "A search is executed here.";
        // 
        // btnCfCls
        // 
        this.btnCfCls.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.btnCfCls.Image = ((System.Drawing.Image)(resources.GetObject("btnCfCls.Image")));
        this.btnCfCls.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.btnCfCls.Name = "btnCfCls";
        this.btnCfCls.Size = new System.Drawing.Size(23, 22);
        this.btnCfCls.ToolTipText = "A character string is cleared.";
        // 
        // pnlAfterFilter
        // 
        this.pnlAfterFilter.BackColor = System.Drawing.SystemColors.Window;
        this.pnlAfterFilter.Controls.Add(this.txtControlBegin);
        this.pnlAfterFilter.Location = new System.Drawing.Point(315, 4);
        this.pnlAfterFilter.Name = "pnlAfterFilter";
        this.pnlAfterFilter.Size = new System.Drawing.Size(120, 16);
        this.pnlAfterFilter.TabIndex = 3;
        // 
        // RecordNavigator
        // 
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
        this.Controls.Add(this.pnlAfterFilter);
        this.Controls.Add(this.pnlBeforeFilter);
        this.Controls.Add(this.tlsControl);
        this.Controls.Add(this.txtCount);
        this.Name = "donau_UserControlBar";
        this.Size = new System.Drawing.Size(600, 25);
        this.Load += new System.EventHandler(this.ControlForm_Load);
        this.Resize += new System.EventHandler(this.ControlForm_Resize);
        this.EnabledChanged += new System.EventHandler(this.ControlForm_EnabledChanged);
        this.pnlBeforeFilter.ResumeLayout(false);
        this.pnlBeforeFilter.PerformLayout();
        this.tlsControl.ResumeLayout(false);
        this.tlsControl.PerformLayout();
        this.pnlAfterFilter.ResumeLayout(false);
        this.pnlAfterFilter.PerformLayout();
        this.ResumeLayout(false);
        this.PerformLayout();

    }
    #endregion
}
