using System;
using System.Runtime.Serialization;
using System.Security.Permissions;

namespace EvteRio.Windows.iGridLib {
    public delegate void iGLinkedValueChangingEventHandler(object sender, iGLinkedValueChangingEventArgs e);

    public delegate void iGLinkedValueChangingBeforeConfirmEventHandler(object sender,
                                                                        iGLinkedValueChangingBeforeConfirmEventArgs e);

    public delegate void iGCellShowingTipEventHandler(object sender, iGCellShowingTipEventArgs e);

    public delegate void iGCellDoubleClickEventHandler(object sender, iGCellDoubleClickEventArgs e);

    public delegate void iGCellClickEventHandler(object sender, iGCellClickEventArgs e);

    public delegate void iGCellMouseMoveEventHandler(object sender, iGCellMouseMoveEventArgs e);

    public delegate void iGSelectionStartEndChangeEventHandler(object sender, iGSelectionStartEndChangeEventArgs e);

    public delegate void iGSelectionChangingEventHandler(object sender, iGSelectionChangingEventArgs e);

    public delegate void iGColHdrDoubleClickEventHandler(object sender, iGColHdrDoubleClickEventArgs e);

    public delegate void iGColHdrClickEventHandler(object sender, iGColHdrClickEventArgs e);

    public delegate void iGColHdrMouseMoveEventHandler(object sender, iGColHdrMouseMoveEventArgs e);

    public delegate void iGCurCellChangeRequestEventHandler(object sender, iGCurCellChangeRequestEventArgs e);

    public delegate void iGCurRowChangeRequestEventHandler(object sender, iGCurRowChangeRequestEventArgs e);

    public delegate void iGColHdrCheckChangedEventHandler(object sender, iGColHdrCheckChangedEventArgs e);

    public delegate void iGCellValueChangedEventHandler(object sender, iGCellValueChangedEventArgs e);

    /// <summary>
    /// Provides data for the grid LinkedValueChanging event, which occurs when the value of a cell, that is linked 
    /// to a property of an object, has been changed in editing, but has not been confirmed by pressing the Tab key or 
    /// moving out of the cell.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGLinkedValueChangingEventArgs : EventArgs, ISerializable {
        /// <summary>
        /// Holds the arguments for the LinkedValueChanging event. Value and both key-extension
        /// arrays stay writable so a handler can replace them before the value is stored.
        /// </summary>
        string key;
        object val;
        int rowIndex;
        int colIndex;
        /// <summary>
        /// Filled only through the KeyExtParams setter. The constructor never assigns it, so it is
        /// null until a handler sets it.
        /// </summary>
        object[] keyExts;
        /// <summary>
        /// Receives the constructor's params array. When the caller passes no extensions this is an
        /// empty array, not null.
        /// </summary>
        iGLinkedValueChangingEventArgsKeyExt[] keyExts2;

        /// <summary>
        /// Returns or sets the new value of the property of an object to/from which the value is linked.
        /// </summary>
        public object Value {
            // A handler may replace the value here. The grid then reads the replaced value, not
            // the one the editor produced.
            get { return val; }
            set { val = value; }
        }

        /// <summary>
        /// Gets the key of the property of an object to/from which the value is linked.
        /// </summary>
        public string Key {
            get { return key; }
        }

        /// <summary>
        /// Gets the index of the row to which the property belongs.
        /// </summary>
        public int RowIndex {
            get { return rowIndex; }
        }

        /// <summary>
        /// Gets the index of the column to which the property belongs.
        /// </summary>
        public int ColIndex {
            get { return colIndex; }
        }

        /// <summary>
        /// Gets or sets an array with supplementary binding key parameters for the indexer or TypeDescriptionProvider getter.
        /// </summary>
        public object[] KeyExtParams {
            get { return keyExts; }
            set { keyExts = value; }
        }

        /// <summary>
        /// Gets or sets an array with key extensions. 
        /// The supplementary key extension parameters will overwrite KeyExtParams when overlapping.
        /// </summary>
        public iGLinkedValueChangingEventArgsKeyExt[] KeyExtensions {
            get { return keyExts2; }
            set { keyExts2 = value; }
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the 
        /// iGLinkedValueChangingEventArgs class.
        /// </summary>
        /// <param name="key">key</param>
        /// <param name="val">value</param>
        /// <param name="rowIndex">row</param>
        /// <param name="colIndex">column</param>
        /// <param name="keyExts">additional binding key extensions</param>
        public iGLinkedValueChangingEventArgs(string key, object val, int rowIndex, int colIndex,
                                              params iGLinkedValueChangingEventArgsKeyExt[] keyExts) {
            this.key = key;
            this.val = val;
            this.rowIndex = rowIndex;
            this.colIndex = colIndex;
            // The params argument goes to KeyExtensions, not to KeyExtParams. Code that reads
            // KeyExtParams must not expect constructor data there.
            keyExts2 = keyExts;
        }


        #region ISerializable members

        /// <summary>
        /// The explicit implementation adds no entries to info, so none of the fields above are
        /// written by this method.
        /// </summary>
        [PermissionSet(SecurityAction.LinkDemand, Name = "FullTrust")]
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context) {
        }

        #endregion
    }

    /// <summary>
    /// Provides data for the grid LinkedValueChanging event, which occurs when the value of a cell, that is linked 
    /// to a property of an object, has been changed in editing, but with preview before confirmation.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGLinkedValueChangingBeforeConfirmEventArgs : EventArgs, ISerializable {
        /// <summary>
        /// Same layout as iGLinkedValueChangingEventArgs, plus the original cell value, so a
        /// handler can compare the old and new values before the edit is confirmed.
        /// </summary>
        string key;
        object val;
        /// <summary>
        /// Read-only, so a handler can change Value but can never change the value it is compared
        /// against.
        /// </summary>
        object origVal;
        int rowIndex;
        int colIndex;
        /// <summary>
        /// Stays null until a handler sets KeyExtParams; the constructor does not touch it.
        /// </summary>
        object[] keyExts;
        iGLinkedValueChangingEventArgsKeyExt[] keyExts2;

        /// <summary>
        /// Returns or sets the new value to be set in the cell.
        /// </summary>
        public object Value {
            get { return val; }
            set { val = value; }
        }

        /// <summary>
        /// Gets the original value from the cell.
        /// </summary>
        public object OrigValue {
            get { return origVal; }
        }

        /// <summary>
        /// Gets the key of the property of an object to/from which the value is linked.
        /// </summary>
        public string Key {
            get { return key; }
        }

        /// <summary>
        /// Gets the index of the row to which the property belongs.
        /// </summary>
        public int RowIndex {
            get { return rowIndex; }
        }

        /// <summary>
        /// Gets the index of the column to which the property belongs.
        /// </summary>
        public int ColIndex {
            get { return colIndex; }
        }

        /// <summary>
        /// Gets or sets an array with supplementary binding key parameters for the indexer or TypeDescriptionProvider getter.
        /// </summary>
        public object[] KeyExtParams {
            get { return keyExts; }
            set { keyExts = value; }
        }

        /// <summary>
        /// Gets or sets an array with key extensions. The supplementary key extension parameters will overwrite KeyExtParams 
        /// when overlapping.
        /// </summary>
        public iGLinkedValueChangingEventArgsKeyExt[] KeyExtensions {
            get { return keyExts2; }
            set { keyExts2 = value; }
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the 
        /// iGLinkedValueChangingBeforeConfirmEventArgs class.
        /// </summary>
        /// <param name="key">key</param>
        /// <param name="val">value</param>
        /// <param name="origVal">original value</param>
        /// <param name="rowIndex">row</param>
        /// <param name="colIndex">column</param>
        /// <param name="keyExts">additional binding key extensions</param>
        public iGLinkedValueChangingBeforeConfirmEventArgs(string key, object val, object origVal, int rowIndex, int colIndex,
                                                           params iGLinkedValueChangingEventArgsKeyExt[] keyExts) {
            this.key = key;
            this.val = val;
            this.origVal = origVal;
            this.rowIndex = rowIndex;
            this.colIndex = colIndex;
            // As in iGLinkedValueChangingEventArgs, the params array is stored as KeyExtensions,
            // and an empty call yields an empty array.
            keyExts2 = keyExts;
        }

        #region ISerializable members

        /// <summary>
        /// Adds no entries to info.
        /// </summary>
        [PermissionSet(SecurityAction.LinkDemand, Name = "FullTrust")]
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context) {
        }

        #endregion
    }

    /// <summary>
    /// Provides data for the grid CellShowingTip event.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGCellShowingTipEventArgs : EventArgs, ISerializable {
        /// <summary>
        /// Holds the arguments for CellShowingTip. The tip object is exposed read-only, so a
        /// handler can inspect it or cancel it but not swap it.
        /// </summary>
        iGToolTipBase tipObj;
        int rowIndex;
        int colIndex;
        /// <summary>
        /// Starts as false, so the tip is shown unless a handler sets Cancel.
        /// </summary>
        bool cancel;

        /// <summary>
        /// Gets the index of the row to which the cell belongs.
        /// </summary>
        public int RowIndex {
            get { return rowIndex; }
        }

        /// <summary>
        /// Gets the index of the column to which the cell belongs.
        /// </summary>
        public int ColIndex {
            get { return colIndex; }
        }

        /// <summary>
        /// Gets the tool tip object that will be displayed.
        /// </summary>
        public iGToolTipBase TipObj {
            get { return tipObj; }
        }

        /// <summary>
        /// Returns or sets a value whether to cancel displaying the tip. Default is false.
        /// </summary>
        public bool Cancel {
            get { return cancel; }
            set { cancel = value; }
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the 
        /// iGCellShowingTipEventArgs class.
        /// </summary>
        /// <param name="tipObj">object the tip object for the cell</param>
        /// <param name="rowIndex">row</param>
        /// <param name="colIndex">column</param>
        public iGCellShowingTipEventArgs(iGToolTipBase tipObj, int rowIndex, int colIndex) {
            this.tipObj = tipObj;
            this.rowIndex = rowIndex;
            this.colIndex = colIndex;
        }


        #region ISerializable members

        /// <summary>
        /// Adds no entries to info.
        /// </summary>
        [PermissionSet(SecurityAction.LinkDemand, Name = "FullTrust")]
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context) {
        }

        #endregion
    }

    /// <summary>
    /// Provides data for the grid CellDoubleClick and CellRightClick events.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGCellDoubleClickEventArgs : EventArgs, ISerializable {
        /// <summary>
        /// Also used for CellRightClick, so Buttons, not the event name, tells which mouse button
        /// was involved.
        /// </summary>
        int rowIndex;
        int colIndex;
        iGKeys modifiers;
        /// <summary>
        /// Kept as a raw int. The remarks on Buttons list the flag values it can combine.
        /// </summary>
        int buttons;
        int clientX;
        int clientY;

        /// <summary>
        /// Gets the index of the row that was double clicked.
        /// </summary>
        public int RowIndex {
            get { return rowIndex; }
        }

        /// <summary>
        /// Gets the index of the column that was double clicked.
        /// </summary>
        public int ColIndex {
            get { return colIndex; }
        }

        /// <summary>
        /// Gets the modifier keys (Shift, Control, Alt) pressed at the time of the event.
        /// </summary>
        public iGKeys Modifiers {
            get { return modifiers; }
        }

        /// <summary>
        /// Gets the mouse buttons pressed at the time of the event.
        /// </summary>
        /// <remarks>
        /// The high-order word of Buttons can be one or more of the following values:
        /// 0 = none, 1 = left, 2 = right, 4 = shift, 8 = control, 32 = middle, 
        /// 64 = XButton1, 128 = XButton2.
        /// </remarks>        
        public int Buttons {
            get { return buttons; }
        }

        /// <summary>
        /// Gets the X-coordinate of the mouse cursor relatively to the grid client area.
        /// </summary>
        public int ClientX {
            get { return clientX; }
        }

        /// <summary>
        /// Gets the Y-coordinate of the mouse cursor relatively to the grid client area.
        /// </summary>
        public int ClientY {
            get { return clientY; }
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the iGCellDoubleClickEventArgs class.
        /// </summary>
        /// <param name="rowIndex">row</param>
        /// <param name="colIndex">column</param>
        /// <param name="modifiers">modifiers</param>
        /// <param name="buttons">buttons</param>
        /// <param name="clientX">X</param>
        /// <param name="clientY">Y</param>
        public iGCellDoubleClickEventArgs(int rowIndex, int colIndex, iGKeys modifiers, int buttons, int clientX,
                                          int clientY) {
            this.rowIndex = rowIndex;
            this.colIndex = colIndex;
            this.modifiers = modifiers;
            this.buttons = buttons;
            this.clientX = clientX;
            this.clientY = clientY;
        }


        #region ISerializable members

        /// <summary>
        /// Adds no entries to info.
        /// </summary>
        [PermissionSet(SecurityAction.LinkDemand, Name = "FullTrust")]
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context) {
        }

        #endregion
    }

    /// <summary>
    /// Provides data for the grid CellClick event.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGCellClickEventArgs : EventArgs, ISerializable {
        /// <summary>
        /// Base class of iGCellMouseMoveEventArgs, so changes to the fields or constructors here
        /// also affect mouse-move arguments.
        /// </summary>
        int rowIndex;
        int colIndex;
        bool preferDetailRow;

        /// <summary>
        /// Only the internal constructor can set this to true. Public callers always get false.
        /// </summary>
        bool generatedByStyleButton = false;

        /// <summary>
        /// Gets the index of the row that was clicked.
        /// </summary>
        public int RowIndex {
            get { return rowIndex; }
        }

        /// <summary>
        /// Gets the index of the column that was clicked.
        /// </summary>
        public int ColIndex {
            get { return colIndex; }
        }

        /// <summary>
        /// Gets a value whether the user has preferred the detail row when two or more 
        /// rows occupy the same bounds.
        /// </summary>
        public bool PreferDetailRow {
            get { return preferDetailRow; }
        }

        /// <summary>
        /// Indicates, whether the event is generated by a visual button cell style.
        /// </summary>
        /// <remarks>The use of the property is not recommended!</remarks>
        public bool GeneratedByStyleButton {
            get { return generatedByStyleButton; }
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the iGCellClickEventArgs class.
        /// </summary>
        /// <param name="rowIndex">row</param>
        /// <param name="colIndex">column</param>
        /// <param name="preferDetailRow">whether a detail row is preferred</param>
        public iGCellClickEventArgs(int rowIndex, int colIndex, bool preferDetailRow) {
            // Leaves generatedByStyleButton at its false default.
            this.rowIndex = rowIndex;
            this.colIndex = colIndex;
            this.preferDetailRow = preferDetailRow;
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the iGCellClickEventArgs class.
        /// </summary>
        /// <param name="rowIndex">row</param>
        /// <param name="colIndex">column</param>
        /// <param name="preferDetailRow">whether a detail row is preferred</param>
        /// <param name="generatedByStyleButton">whether the event is generated by a visual button cell style</param>
        internal iGCellClickEventArgs(int rowIndex, int colIndex, bool preferDetailRow, bool generatedByStyleButton) {
            this.rowIndex = rowIndex;
            this.colIndex = colIndex;
            this.preferDetailRow = preferDetailRow;
            this.generatedByStyleButton = generatedByStyleButton;
        }


        #region ISerializable members

        [PermissionSet(SecurityAction.LinkDemand, Name = "FullTrust")]
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context) {
        }

        #endregion
    }

    /// <summary>
    /// Provides data for the grid CellMouseMove event.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGCellMouseMoveEventArgs : iGCellClickEventArgs, ISerializable {
        /// <summary>
        /// Adds client coordinates to the click arguments. It has no GetObjectData of its own, so
        /// the explicit implementation of the base class is the one used.
        /// </summary>
        int clientX;
        int clientY;

        /// <summary>
        /// Gets the X-coordinate of the mouse cursor relatively to the grid client area.
        /// </summary>
        public int ClientX {
            get { return clientX; }
        }

        /// <summary>
        /// Gets the Y-coordinate of the mouse cursor relatively to the grid client area.
        /// </summary>
        public int ClientY {
            get { return clientY; }
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the iGCellMouseMoveEventArgs class.
        /// </summary>
        /// <param name="rowIndex">row</param>
        /// <param name="colIndex">column</param>
        /// <param name="preferDetailRow">whether a detail row is preferred</param>
        /// <param name="clientX">X</param>
        /// <param name="clientY">Y</param>
        public iGCellMouseMoveEventArgs(int rowIndex, int colIndex, bool preferDetailRow, int clientX, int clientY)
            : base(rowIndex, colIndex, preferDetailRow) {
            this.clientX = clientX;
            this.clientY = clientY;
        }
    }

    /// <summary>
    /// Provides data for the grid SelectionStartChange and SelectionEndChange events.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGSelectionStartEndChangeEventArgs : EventArgs, ISerializable {
        /// <summary>
        /// One type serves both SelectionStartChange and SelectionEndChange. The cell is the start
        /// cell or the end cell, depending on which event is raised.
        /// </summary>
        int rowIndex;
        int colIndex;

        /// <summary>
        /// Gets the row of the start cell to select.
        /// </summary>
        public int RowIndex {
            get { return rowIndex; }
        }

        /// <summary>
        /// Gets the column of the start cell to select.
        /// </summary>
        public int ColIndex {
            get { return colIndex; }
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the 
        /// iGSelectionStartEndChangeEventArgs class.
        /// </summary>
        /// <param name="rowIndex">row</param>
        /// <param name="colIndex">column</param>
        public iGSelectionStartEndChangeEventArgs(int rowIndex, int colIndex) {
            this.rowIndex = rowIndex;
            this.colIndex = colIndex;
        }


        #region ISerializable members

        /// <summary>
        /// Adds no entries to info.
        /// </summary>
        [PermissionSet(SecurityAction.LinkDemand, Name = "FullTrust")]
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context) {
        }

        #endregion
    }

    /// <summary>
    /// Provides data for the grid SelectionChanging event.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGSelectionChangingEventArgs : EventArgs, ISerializable {
        /// <summary>
        /// Arguments for SelectionChanging, raised while cells are selected by dragging the mouse.
        /// </summary>
        int rowIndex;
        int colIndex;
        /// <summary>
        /// Setting Cancel stops selection of this cell and of the cells reached after it during the
        /// same drag.
        /// </summary>
        bool cancel;

        /// <summary>
        /// Gets the row of the cell that is selected by the SelectionChanging event.
        /// </summary>
        public int RowIndex {
            get { return rowIndex; }
        }

        /// <summary>
        /// Gets the column of the cell that is selected by the SelectionChanging event.
        /// </summary>
        public int ColIndex {
            get { return colIndex; }
        }

        /// <summary>
        /// Returns or sets a value whether to cancel selecting the cell and 
        /// the cells after it in mouse pressed move.
        /// </summary>
        public bool Cancel {
            get { return cancel; }
            set { cancel = value; }
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the 
        /// iGSelectionChangingEventArgs class.
        /// </summary>
        /// <param name="rowIndex">row</param>
        /// <param name="colIndex">column</param>
        public iGSelectionChangingEventArgs(int rowIndex, int colIndex) {
            this.rowIndex = rowIndex;
            this.colIndex = colIndex;
        }


        #region ISerializable members

        /// <summary>
        /// Adds no entries to info.
        /// </summary>
        [PermissionSet(SecurityAction.LinkDemand, Name = "FullTrust")]
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context) {
        }

        #endregion
    }

    /// <summary>
    /// Provides data for the grid ColHdrMouseMove event.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGColHdrMouseMoveEventArgs : iGColHdrClickEventArgs, ISerializable {
        /// <summary>
        /// Called by constructors in derived classes to initialize the 
        /// iGColHdrMouseMoveEventArgs class.
        /// </summary>
        /// <param name="hdrRowIndex">hdrRow</param>
        /// <param name="hdrColIndex">hdrCol</param>
        /// <param name="modifiers">modifiers</param>
        /// <param name="buttons">buttons</param>
        /// <param name="clientX">X</param>
        /// <param name="clientY">Y</param>
        public iGColHdrMouseMoveEventArgs(int hdrRowIndex, int hdrColIndex, iGKeys modifiers, int buttons, int clientX,
                                          int clientY)
            : base(hdrRowIndex, hdrColIndex, modifiers, buttons, clientX, clientY) {
        }
    }

    /// <summary>
    /// Provides data for the grid ColHdrDoubleClick event.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGColHdrDoubleClickEventArgs : EventArgs, ISerializable {
        /// <summary>
        /// Same fields as iGColHdrClickEventArgs, but a separate type with no inheritance between
        /// them, so a change to one must be repeated in the other.
        /// </summary>
        int hdrRowIndex;
        int hdrColIndex;
        iGKeys modifiers;
        int buttons;
        int clientX;
        int clientY;

        /// <summary>
        /// Gets the index of the column header row that was double clicked.
        /// </summary>
        public int HdrRowIndex {
            get { return hdrRowIndex; }
        }

        /// <summary>
        /// Gets the index of the column header column that was double clicked.
        /// </summary>
        public int HdrColIndex {
            get { return hdrColIndex; }
        }

        /// <summary>
        /// Gets the modifier keys (Shift, Control, Alt) pressed at the time of the event.
        /// </summary>
        public iGKeys Modifiers {
            get { return modifiers; }
        }

        /// <summary>
        /// Gets the mouse buttons pressed at the time of the event.
        /// </summary>
        /// <remarks>
        /// The high-order word of Buttons can be one or more of the following values:
        /// 0 = none, 1 = left, 2 = right, 4 = shift, 8 = control, 32 = middle,
        /// 64 = XButton1, 128 = XButton2.
        /// </remarks>        
        public int Buttons {
            get { return buttons; }
        }

        /// <summary>
        /// Gets the X-coordinate of the mouse cursor relatively to the grid client area.
        /// </summary>
        public int ClientX {
            get { return clientX; }
        }

        /// <summary>
        /// Gets the Y-coordinate of the mouse cursor relatively to the grid client area.
        /// </summary>
        public int ClientY {
            get { return clientY; }
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the iGColHdrDoubleClickEventArgs class.
        /// </summary>
        /// <param name="hdrRowIndex">hdrRow</param>
        /// <param name="hdrColIndex">hdrCol</param>
        /// <param name="modifiers">modifiers</param>
        /// <param name="buttons">buttons</param>
        /// <param name="clientX">X</param>
        /// <param name="clientY">Y</param>
        public iGColHdrDoubleClickEventArgs(int hdrRowIndex, int hdrColIndex, iGKeys modifiers, int buttons, int clientX,
                                            int clientY) {
            this.hdrRowIndex = hdrRowIndex;
            this.hdrColIndex = hdrColIndex;
            this.modifiers = modifiers;
            this.buttons = buttons;
            this.clientX = clientX;
            this.clientY = clientY;
        }


        #region ISerializable members

        /// <summary>
        /// Adds no entries to info.
        /// </summary>
        [PermissionSet(SecurityAction.LinkDemand, Name = "FullTrust")]
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context) {
        }

        #endregion
    }

    /// <summary>
    /// Provides data for the grid ColHdrClick event, which occurs when the user clicks a column header.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGColHdrClickEventArgs : EventArgs, ISerializable {
        /// <summary>
        /// Base class of iGColHdrMouseMoveEventArgs, so changes to the constructor signature here
        /// affect that class too.
        /// </summary>
        int hdrRowIndex;
        int hdrColIndex;
        iGKeys modifiers;
        int buttons;
        int clientX;
        int clientY;

        /// <summary>
        /// Gets the index of the column header row that was clicked.
        /// </summary>
        public int HdrRowIndex {
            get { return hdrRowIndex; }
        }

        /// <summary>
        /// Gets the index of the column header column that was clicked.
        /// </summary>
        public int HdrColIndex {
            get { return hdrColIndex; }
        }

        /// <summary>
        /// Gets the modifier keys (Shift, Control, Alt) pressed at the time of the event.
        /// </summary>
        public iGKeys Modifiers {
            get { return modifiers; }
        }

        /// <summary>
        /// Gets the mouse buttons pressed at the time of the event.
        /// </summary>
        /// <remarks>
        /// The high-order word of Buttons can be one or more of the following values:
        /// 0 = none, 1 = left, 2 = right, 4 = shift, 8 = control, 32 = middle, 
        /// 64 = XButton1, 128 = XButton2.
        /// </remarks>        
        public int Buttons {
            get { return buttons; }
        }

        /// <summary>
        /// Gets the X-coordinate of the mouse cursor relatively to the grid client area.
        /// </summary>
        public int ClientX {
            get { return clientX; }
        }

        /// <summary>
        /// Gets the Y-coordinate of the mouse cursor relatively to the grid client area.
        /// </summary>
        public int ClientY {
            get { return clientY; }
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the iGColHdrClickEventArgs class.
        /// </summary>
        /// <param name="hdrRowIndex">hdrRow</param>
        /// <param name="hdrColIndex">hdrCol</param>
        /// <param name="modifiers">modifiers</param>
        /// <param name="buttons">buttons</param>
        /// <param name="clientX">X</param>
        /// <param name="clientY">Y</param>
        public iGColHdrClickEventArgs(int hdrRowIndex, int hdrColIndex, iGKeys modifiers, int buttons, int clientX,
                                      int clientY) {
            this.hdrRowIndex = hdrRowIndex;
            this.hdrColIndex = hdrColIndex;
            this.modifiers = modifiers;
            this.buttons = buttons;
            this.clientX = clientX;
            this.clientY = clientY;
        }


        #region ISerializable members

        /// <summary>
        /// Adds no entries to info.
        /// </summary>
        [PermissionSet(SecurityAction.LinkDemand, Name = "FullTrust")]
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context) {
        }

        #endregion
    }

    /// <summary>
    /// Provides data for the grid CurCellChangeRequest event, which occurs when the user is about to change the current cell.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGCurCellChangeRequestEventArgs : EventArgs, ISerializable {
        /// <summary>
        /// Arguments for CurCellChangeRequest. The indexes describe the cell being requested, which
        /// is not yet current while handlers run.
        /// </summary>
        int newRowIndex;
        int newColIndex;
        /// <summary>
        /// Read-only. It reports whether the move will keep the selection, and a handler cannot
        /// change that.
        /// </summary>
        bool keepSelection;
        /// <summary>
        /// Starts as false, so the current cell changes unless a handler sets Cancel.
        /// </summary>
        bool cancel;

        /// <summary>
        /// Gets the row to which the user wants to change the current cell.
        /// </summary>
        public int NewRowIndex {
            get { return newRowIndex; }
        }

        /// <summary>
        /// Gets the column to which the user wants to change the current cell.
        /// </summary>
        public int NewColIndex {
            get { return newColIndex; }
        }

        /// <summary>
        /// Gets a value whether to keep the selection after the current cell is changed.
        /// </summary>
        public bool KeepSelection {
            get { return keepSelection; }
        }

        /// <summary>
        /// Returns or sets a value whether to cancel changing the current cell.
        /// </summary>
        public bool Cancel {
            get { return cancel; }
            set { cancel = value; }
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the iGCurCellChangeRequestEventArgs class.
        /// </summary>
        /// <param name="newRowIndex">newRow</param>
        /// <param name="newColIndex">newCol</param>
        /// <param name="keepSelection">whether the selection is kept</param>
        public iGCurCellChangeRequestEventArgs(int newRowIndex, int newColIndex, bool keepSelection) {
            this.newRowIndex = newRowIndex;
            this.newColIndex = newColIndex;
            this.keepSelection = keepSelection;
        }


        #region ISerializable members

        /// <summary>
        /// Adds no entries to info.
        /// </summary>
        [PermissionSet(SecurityAction.LinkDemand, Name = "FullTrust")]
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context) {
        }

        #endregion
    }

    /// <summary>
    /// Provides data for the grid CurRowChangeRequest event, which occurs when the user is about to change the current row.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGCurRowChangeRequestEventArgs : EventArgs, ISerializable {
        /// <summary>
        /// The row-only counterpart of iGCurCellChangeRequestEventArgs: it has no column index and
        /// follows the same Cancel rule.
        /// </summary>
        int newRowIndex;
        bool keepSelection;
        bool cancel;

        /// <summary>
        /// Gets the row to which the user wants to change the current row.
        /// </summary>
        public int NewRowIndex {
            get { return newRowIndex; }
        }

        /// <summary>
        /// Gets a value whether to keep the selection after the current row is changed.
        /// </summary>
        public bool KeepSelection {
            get { return keepSelection; }
        }

        /// <summary>
        /// Returns or sets a value whether to cancel changing the current row.
        /// </summary>
        public bool Cancel {
            get { return cancel; }
            set { cancel = value; }
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the iGCurRowChangeRequestEventArgs class.
        /// </summary>
        /// <param name="newRowIndex">newRow</param>
        /// <param name="keepSelection">whether the selection is kept</param>
        public iGCurRowChangeRequestEventArgs(int newRowIndex, bool keepSelection) {
            this.newRowIndex = newRowIndex;
            this.keepSelection = keepSelection;
        }


        #region ISerializable members

        /// <summary>
        /// Adds no entries to info.
        /// </summary>
        [PermissionSet(SecurityAction.LinkDemand, Name = "FullTrust")]
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context) {
        }

        #endregion
    }

    /// <summary>
    /// Provides data for the grid ColHdrCheckChanged event, which occurs when the check of a column been changed.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGColHdrCheckChangedEventArgs : EventArgs, ISerializable {
        int hdrRowIndex;
        int hdrColIndex;

        /// <summary>
        /// Gets the index of the column header row, which check has been changed.
        /// </summary>
        public int HdrRowIndex {
            get { return hdrRowIndex; }
        }

        /// <summary>
        /// Gets the index of the column header column, which check has been changed.
        /// </summary>
        public int HdrColIndex {
            get { return hdrColIndex; }
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the iGColHdrCheckChangedEventArgs class.
        /// </summary>
        /// <param name="hdrRowIndex">hdrRow</param>
        /// <param name="hdrColIndex">hdrCol</param>
        public iGColHdrCheckChangedEventArgs(int hdrRowIndex, int hdrColIndex) {
            this.hdrRowIndex = hdrRowIndex;
            this.hdrColIndex = hdrColIndex;
        }


        #region ISerializable members

        /// <summary>
        /// Adds no entries to info.
        /// </summary>
        [PermissionSet(SecurityAction.LinkDemand, Name = "FullTrust")]
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context) {
        }

        #endregion
    }

    /// <summary>
    /// Provides data for the grid CellValueChanged event, which occurs when the value of a cell has been changed.
    /// </summary>
    [Serializable, PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class iGCellValueChangedEventArgs : EventArgs, ISerializable {
        /// <summary>
        /// Value is held as a string, not as the typed cell value.
        /// </summary>
        int rowIndex;
        int colIndex;
        string val;

        /// <summary>
        /// Gets the row of the cell, which value has been changed.
        /// </summary>
        public int RowIndex {
            get { return rowIndex; }
        }

        /// <summary>
        /// Gets the column of the cell, which value has been changed.
        /// </summary>
        public int ColIndex {
            get { return colIndex; }
        }

        /// <summary>
        /// Gets the new typed value of the cell.
        /// </summary>
        public string Value {
            get { return val; }
        }

        /// <summary>
        /// Called by constructors in derived classes to initialize the iGCellValueChangedEventArgs class.
        /// </summary>
        /// <param name="rowIndex">row</param>
        /// <param name="colIndex">col</param>
        /// <param name="val">value</param>
        public iGCellValueChangedEventArgs(int rowIndex, int colIndex, string val) {
            this.rowIndex = rowIndex;
            this.colIndex = colIndex;
            // A null value is stored as an empty string, so Value never returns null.
            this.val = val == null ? "" : val;
        }


        #region ISerializable members

        /// <summary>
        /// Adds no entries to info.
        /// </summary>
        [PermissionSet(SecurityAction.LinkDemand, Name = "FullTrust")]
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context) {
        }

        #endregion
    }
}
