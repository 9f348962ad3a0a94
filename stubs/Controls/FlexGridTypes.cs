// Stand-in for the type library of the Microsoft Hierarchical FlexGrid ActiveX control
// (MSHierarchicalFlexGridLib enums, AxMSHierarchicalFlexGridLib event argument and handler types),
// and for the MS Forms 2.0 label and check box (AxMicrosoft.Vbe.Interop.Forms); no ActiveX here.
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace MSHierarchicalFlexGridLib
{
    public enum AlignmentSettings
    {
        flexAlignLeftTop = 0, flexAlignLeftCenter = 1, flexAlignLeftBottom = 2, flexAlignCenterTop = 3,
        flexAlignCenterCenter = 4, flexAlignCenterBottom = 5, flexAlignRightTop = 6, flexAlignRightCenter = 7,
        flexAlignRightBottom = 8, flexAlignGeneral = 9
    }
    public enum FillStyleSettings { flexFillSingle = 0, flexFillRepeat = 1 }
    public enum SelectionModeSettings { flexSelectionFree = 0, flexSelectionByRow = 1, flexSelectionByColumn = 2 }
    public enum ScrollBarsSettings { flexScrollBarNone = 0, flexScrollBarHorizontal = 1, flexScrollBarVertical = 2, flexScrollBarBoth = 3 }
    public enum MergeCellsSettings { flexMergeNever = 0, flexMergeFree = 1, flexMergeRestrictRows = 2, flexMergeRestrictColumns = 3, flexMergeRestrictAll = 4 }
    public enum MousePointerSettings { flexDefault = 0, flexArrow = 1, flexCross = 2, flexIBeam = 3, flexHourglass = 11, flexCustom = 99 }
    public enum SortSettings
    {
        flexSortNone = 0, flexSortGenericAscending = 1, flexSortGenericDescending = 2, flexSortNumericAscending = 3,
        flexSortNumericDescending = 4, flexSortStringNoCaseAscending = 5, flexSortStringNoCaseDescending = 6,
        flexSortStringAscending = 7, flexSortStringDescending = 8, flexSortCustom = 9
    }
}

namespace AxMSHierarchicalFlexGridLib
{
    public class DMSHFlexGridEvents_KeyPressEvent { public short keyAscii; public DMSHFlexGridEvents_KeyPressEvent(short keyAscii) { this.keyAscii = keyAscii; } }
    public class DMSHFlexGridEvents_KeyDownEvent { public short keyCode; public short shift; public DMSHFlexGridEvents_KeyDownEvent(short keyCode, short shift) { this.keyCode = keyCode; this.shift = shift; } }
    public class DMSHFlexGridEvents_KeyUpEvent { public short keyCode; public short shift; public DMSHFlexGridEvents_KeyUpEvent(short keyCode, short shift) { this.keyCode = keyCode; this.shift = shift; } }
    public class DMSHFlexGridEvents_MouseDownEvent { public short button; public short shift; public float x; public float y; public DMSHFlexGridEvents_MouseDownEvent(short button, short shift, float x, float y) { this.button = button; this.shift = shift; this.x = x; this.y = y; } }
    public class DMSHFlexGridEvents_MouseMoveEvent { public short button; public short shift; public float x; public float y; public DMSHFlexGridEvents_MouseMoveEvent(short button, short shift, float x, float y) { this.button = button; this.shift = shift; this.x = x; this.y = y; } }
    public class DMSHFlexGridEvents_MouseUpEvent { public short button; public short shift; public float x; public float y; public DMSHFlexGridEvents_MouseUpEvent(short button, short shift, float x, float y) { this.button = button; this.shift = shift; this.x = x; this.y = y; } }
    public class DMSHFlexGridEvents_CompareEvent { public int row1; public int row2; public short cmp; public DMSHFlexGridEvents_CompareEvent(int row1, int row2, short cmp) { this.row1 = row1; this.row2 = row2; this.cmp = cmp; } }
    public class DMSHFlexGridEvents_CollapseEvent { public bool cancel; public DMSHFlexGridEvents_CollapseEvent(bool cancel) { this.cancel = cancel; } }
    public class DMSHFlexGridEvents_ExpandEvent { public bool cancel; public DMSHFlexGridEvents_ExpandEvent(bool cancel) { this.cancel = cancel; } }
    public class DMSHFlexGridEvents_OLEStartDragEvent { public object data; public int allowedEffects; }
    public class DMSHFlexGridEvents_OLEGiveFeedbackEvent { public int effect; public bool defaultCursors; }
    public class DMSHFlexGridEvents_OLESetDataEvent { public object data; public short dataFormat; }
    public class DMSHFlexGridEvents_OLECompleteDragEvent { public int effect; }
    public class DMSHFlexGridEvents_OLEDragOverEvent { public object data; public int effect; public short button; public short shift; public float x; public float y; public short state; }
    public class DMSHFlexGridEvents_OLEDragDropEvent { public object data; public int effect; public short button; public short shift; public float x; public float y; }

    public delegate void DMSHFlexGridEvents_KeyPressEventHandler(object sender, DMSHFlexGridEvents_KeyPressEvent e);
    public delegate void DMSHFlexGridEvents_KeyDownEventHandler(object sender, DMSHFlexGridEvents_KeyDownEvent e);
    public delegate void DMSHFlexGridEvents_KeyUpEventHandler(object sender, DMSHFlexGridEvents_KeyUpEvent e);
    public delegate void DMSHFlexGridEvents_MouseDownEventHandler(object sender, DMSHFlexGridEvents_MouseDownEvent e);
    public delegate void DMSHFlexGridEvents_MouseMoveEventHandler(object sender, DMSHFlexGridEvents_MouseMoveEvent e);
    public delegate void DMSHFlexGridEvents_MouseUpEventHandler(object sender, DMSHFlexGridEvents_MouseUpEvent e);
    public delegate void DMSHFlexGridEvents_CompareEventHandler(object sender, DMSHFlexGridEvents_CompareEvent e);
    public delegate void DMSHFlexGridEvents_CollapseEventHandler(object sender, DMSHFlexGridEvents_CollapseEvent e);
    public delegate void DMSHFlexGridEvents_ExpandEventHandler(object sender, DMSHFlexGridEvents_ExpandEvent e);
    public delegate void DMSHFlexGridEvents_OLEStartDragEventHandler(object sender, DMSHFlexGridEvents_OLEStartDragEvent e);
    public delegate void DMSHFlexGridEvents_OLEGiveFeedbackEventHandler(object sender, DMSHFlexGridEvents_OLEGiveFeedbackEvent e);
    public delegate void DMSHFlexGridEvents_OLESetDataEventHandler(object sender, DMSHFlexGridEvents_OLESetDataEvent e);
    public delegate void DMSHFlexGridEvents_OLECompleteDragEventHandler(object sender, DMSHFlexGridEvents_OLECompleteDragEvent e);
    public delegate void DMSHFlexGridEvents_OLEDragOverEventHandler(object sender, DMSHFlexGridEvents_OLEDragOverEvent e);
    public delegate void DMSHFlexGridEvents_OLEDragDropEventHandler(object sender, DMSHFlexGridEvents_OLEDragDropEvent e);

    // A property with one index (ColWidth(col) = x) as Visual Basic writes it: the grid property returns
    // this object and its default member takes the index.
    public sealed class Indexed<T>
    {
        readonly Func<int, T> get; readonly Action<int, T> set;
        internal Indexed(Func<int, T> get, Action<int, T> set) { this.get = get; this.set = set; }
        [IndexerName("Item")]
        public T this[int Index] { get { return get(Index); } set { set(Index, value); } }
    }

    // Same with two indexes (TextMatrix(row, col), ColHeaderCaption(band, col)).
    public sealed class Indexed2<T>
    {
        readonly Func<int, int, T> get; readonly Action<int, int, T> set;
        internal Indexed2(Func<int, int, T> get, Action<int, int, T> set) { this.get = get; this.set = set; }
        [IndexerName("Item")]
        public T this[int Index1, int Index2] { get { return get(Index1, Index2); } set { set(Index1, Index2, value); } }
    }
}

namespace AxMicrosoft.Vbe.Interop.Forms
{
    // MS Forms 2.0 Label: a plain Windows Forms label.
    public class AxLabel : Label, ISupportInitialize
    {
        /// <summary>
        /// OcxState is only stored in this stub and never applied to the label, unlike the
        /// AxHost-based wrapper, where setting it restores the control's saved properties.
        /// </summary>
        public AxHost.State OcxState { get; set; }
        /// <summary>
        /// BeginInit and EndInit do nothing here, unlike AxHost, whose EndInit finishes setting up
        /// the hosted ActiveX control.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }
    }

    // MS Forms 2.0 CheckBox: Value is True when checked.
    public class AxCheckBox : CheckBox, ISupportInitialize
    {
        /// <summary>
        /// As in AxLabel, OcxState is kept but never applied, and the empty BeginInit and EndInit
        /// below do none of the setup AxHost does.
        /// </summary>
        public AxHost.State OcxState { get; set; }
        public object Value
        {
            get { return Checked; }
            set { Checked = value != null && !(value is DBNull) && Microsoft.VisualBasic.CompilerServices.Conversions.ToBoolean(value); }
        }
        public event EventHandler ClickEvent;
        public event MdcCheckBoxEvents_KeyDownEventHandler KeyDownEvent;
        public event MdcCheckBoxEvents_KeyPressEventHandler KeyPressEvent;
        protected override void OnClick(EventArgs e) { base.OnClick(e); ClickEvent?.Invoke(this, e); }
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            KeyDownEvent?.Invoke(this, new MdcCheckBoxEvents_KeyDownEvent((short)e.KeyCode, (short)((int)e.Modifiers >> 16)));
        }
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            var ev = new MdcCheckBoxEvents_KeyPressEvent((short)e.KeyChar);
            KeyPressEvent?.Invoke(this, ev);
            if (ev.keyAscii == 0) e.Handled = true;
        }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class MdcCheckBoxEvents_KeyDownEvent { public short keyCode; public short shift; public MdcCheckBoxEvents_KeyDownEvent(short keyCode, short shift) { this.keyCode = keyCode; this.shift = shift; } }
    public class MdcCheckBoxEvents_KeyPressEvent { public short keyAscii; public MdcCheckBoxEvents_KeyPressEvent(short keyAscii) { this.keyAscii = keyAscii; } }
    public delegate void MdcCheckBoxEvents_KeyDownEventHandler(object sender, MdcCheckBoxEvents_KeyDownEvent e);
    public delegate void MdcCheckBoxEvents_KeyPressEventHandler(object sender, MdcCheckBoxEvents_KeyPressEvent e);
}
