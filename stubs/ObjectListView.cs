// Replacement for the ObjectListView library (BrightIdeasSoftware), which is not to be had here:
// a ListView that shows a list of objects, one column per property (AspectName), with in-cell
// editing and a right-click event. Only what the Translation Admin Editor uses.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    public class OLVColumn : ColumnHeader
    {
        private int _minimumWidth;

        public OLVColumn()
        {
        }

        public OLVColumn(string title, string aspectName)
        {
            Text = title;
            AspectName = aspectName;
        }

        /// <summary>Name of the row object's property that the column shows.</summary>
        public string AspectName { get; set; }
        public bool IsEditable { get; set; }
        public string ToolTipText { get; set; }

        public string HeaderImageKey
        {
            get { return ImageKey; }
            set { ImageKey = value; }
        }

        public int MinimumWidth
        {
            get { return _minimumWidth; }
            set
            {
                _minimumWidth = value;
                if (Width < value) Width = value;
            }
        }

        internal object GetValue(object row)
        {
            var property = row.GetType().GetProperty(AspectName ?? "");
            return property == null ? null : property.GetValue(row, null);
        }

        internal void PutValue(object row, object value)
        {
            var property = row.GetType().GetProperty(AspectName ?? "");
            if (property != null && property.CanWrite) property.SetValue(row, value, null);
        }
    }

    public class OLVListItem : ListViewItem
    {
        public OLVListItem(object rowObject)
        {
            RowObject = rowObject;
        }

        public object RowObject { get; private set; }
    }

    public class CellEditEventArgs : EventArgs
    {
        public OLVColumn Column { get; internal set; }
        public OLVListItem ListViewItem { get; internal set; }
        public object RowObject { get; internal set; }
        public object Value { get; internal set; }
        public object NewValue { get; set; }
    }

    public class CellRightClickEventArgs : EventArgs
    {
        public object Model { get; internal set; }
        public OLVColumn Column { get; internal set; }
        /// <summary>The menu to show; null shows none.</summary>
        public ContextMenuStrip MenuStrip { get; set; }
    }

    public class ObjectListView : ListView, System.ComponentModel.ISupportInitialize
    {
        public enum CellEditActivateMode
        {
            None = 0,
            SingleClick = 1,
            DoubleClick = 2,
            /// <summary>
            /// This stub has no key handler, so F2 never starts an edit. In the library, F2 opens
            /// the editor in every mode except None.
            /// </summary>
            F2Only = 3,
            SingleClickAlways = 4
        }

        private IEnumerable _objects;
        private OLVListItem _editItem;
        private int _editColumn;

        public ObjectListView()
        {
            AllColumns = new List<OLVColumn>();
        }

        /// <summary>Every column, shown or not; RebuildColumns shows them.</summary>
        public List<OLVColumn> AllColumns { get; private set; }
        public CellEditActivateMode CellEditActivation { get; set; }
        public bool CellEditUseWholeCell { get; set; }
        /// <summary>
        /// These settings are only stored, and nothing here draws with them. The library uses them
        /// when it paints the list.
        /// </summary>
        public bool UseTranslucentSelection { get; set; }
        public bool UseExplorerTheme { get; set; }
        public bool HasCollapsibleGroups { get; set; }
        public Color AlternateRowBackColor { get; set; }
        public Color HighlightBackgroundColor { get; set; }
        public Color HighlightForegroundColor { get; set; }
        /// <summary>The editor of the cell being edited, null when none is.</summary>
        public TextBox CellEditor { get; private set; }

        public event EventHandler<CellEditEventArgs> CellEditFinished;
        public event EventHandler<CellRightClickEventArgs> CellRightClick;

        public IEnumerable Objects
        {
            get { return _objects; }
            set
            {
                _objects = value;
                BuildList();
            }
        }

        public OLVListItem SelectedItem
        {
            get { return SelectedItems.Count > 0 ? (OLVListItem)SelectedItems[0] : null; }
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        public void RebuildColumns()
        {
            Columns.Clear();
            Columns.AddRange(AllColumns.ToArray());
            BuildList();
        }

        private void BuildList()
        {
            BeginUpdate();
            Items.Clear();
            if (_objects != null)
            {
                foreach (object row in _objects)
                {
                    var item = new OLVListItem(row);
                    for (int i = 0; i < Columns.Count; i++)
                    {
                        string text = Convert.ToString(((OLVColumn)Columns[i]).GetValue(row));
                        if (i == 0) item.Text = text; else item.SubItems.Add(text);
                    }
                    // Here any colour that is not empty tints the odd rows. The library does this
                    // only when UseAlternatingBackColors is set, and this stub has no such
                    // property.
                    if (AlternateRowBackColor != Color.Empty && Items.Count % 2 == 1) item.BackColor = AlternateRowBackColor;
                    Items.Add(item);
                }
            }
            EndUpdate();
        }

        /// <summary>Opens a text box over the cell of an editable column.</summary>
        public void StartCellEdit(OLVListItem item, int subItemIndex)
        {
            var column = (OLVColumn)Columns[subItemIndex];
            if (!column.IsEditable) return;
            FinishCellEdit();
            _editItem = item;
            _editColumn = subItemIndex;
            // The editor is always a TextBox, and NewValue is its text as a string. The library
            // picks an editor by the type of the cell's value.
            CellEditor = new TextBox { Bounds = item.SubItems[subItemIndex].Bounds, Text = Convert.ToString(column.GetValue(item.RowObject)) };
            CellEditor.KeyDown += (sender, e) =>
            {
                if (e.KeyCode == Keys.Enter) FinishCellEdit();
                if (e.KeyCode == Keys.Escape) CancelCellEdit();
            };
            CellEditor.LostFocus += (sender, e) => FinishCellEdit();
            Controls.Add(CellEditor);
            CellEditor.Focus();
        }

        /// <summary>Raises CellEditFinished and writes the new value into the row object.</summary>
        public void FinishCellEdit()
        {
            if (CellEditor == null) return;
            var column = (OLVColumn)Columns[_editColumn];
            var args = new CellEditEventArgs
            {
                Column = column, ListViewItem = _editItem, RowObject = _editItem.RowObject,
                Value = column.GetValue(_editItem.RowObject), NewValue = CellEditor.Text
            };
            CancelCellEdit();
            // This event is raised before the value is written, and NewValue is read again
            // afterwards, so a handler here can change what is stored. The library uses
            // CellEditFinishing for that, and raises CellEditFinished only after the value has
            // been written.
            if (CellEditFinished != null) CellEditFinished(this, args);
            column.PutValue(args.RowObject, args.NewValue);
            args.ListViewItem.SubItems[args.Column.Index].Text = Convert.ToString(args.NewValue);
        }

        public void CancelCellEdit()
        {
            if (CellEditor == null) return;
            TextBox editor = CellEditor;
            CellEditor = null;
            Controls.Remove(editor);
            editor.Dispose();
        }

        private void HitCell(Point location, out OLVListItem item, out int column)
        {
            ListViewHitTestInfo hit = HitTest(location);
            item = hit.Item as OLVListItem;
            column = item == null || hit.SubItem == null ? -1 : item.SubItems.IndexOf(hit.SubItem);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (e.Button != MouseButtons.Left) return;
            if (CellEditActivation == CellEditActivateMode.SingleClick || CellEditActivation == CellEditActivateMode.SingleClickAlways) EditCellAt(e.Location);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            if (CellEditActivation == CellEditActivateMode.DoubleClick) EditCellAt(e.Location);
        }

        private void EditCellAt(Point location)
        {
            OLVListItem item;
            int column;
            HitCell(location, out item, out column);
            if (column >= 0) StartCellEdit(item, column);
        }

        /// <summary>A right click selects the row under the mouse, raises CellRightClick and shows the menu that its handler set.</summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (e.Button != MouseButtons.Right) return;
            OLVListItem item;
            int column;
            HitCell(e.Location, out item, out column);
            if (item != null)
            {
                SelectedItems.Clear();
                item.Selected = true;
            }
            var args = new CellRightClickEventArgs
            {
                Model = item == null ? null : item.RowObject,
                Column = column >= 0 ? (OLVColumn)Columns[column] : null
            };
            if (CellRightClick != null) CellRightClick(this, args);
            if (args.MenuStrip != null) args.MenuStrip.Show(this, e.Location);
        }
    }

    /// <summary>An ObjectListView over a list of objects: columns for properties that no column shows yet are made in declaration order.</summary>
    public class DataListView : ObjectListView
    {
        private object _dataSource;

        public object DataSource
        {
            get { return _dataSource; }
            set
            {
                _dataSource = value;
                var rows = value as IEnumerable;
                if (rows != null)
                {
                    Type rowType = rows.Cast<object>().Select(r => r.GetType()).FirstOrDefault()
                        ?? value.GetType().GetInterfaces().Where(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IEnumerable<>))
                            .Select(i => i.GetGenericArguments()[0]).FirstOrDefault();
                    if (rowType != null)
                    {
                        foreach (var property in rowType.GetProperties().Where(p => !AllColumns.Any(c => c.AspectName == p.Name)))
                        {
                            AllColumns.Add(new OLVColumn(property.Name, property.Name));
                        }
                        if (Columns.Count != AllColumns.Count)
                        {
                            Columns.Clear();
                            Columns.AddRange(AllColumns.ToArray());
                        }
                    }
                }
                Objects = rows;
            }
        }
    }
}
