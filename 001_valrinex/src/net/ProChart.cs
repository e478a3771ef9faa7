/*
 * Wraps Windows Forms ComboBox, CheckBox, RadioButton and menu-item controls in Java-style classes
 * that keep their own lists of ItemListener objects and turn native change and click events into
 * ItemEvent calls. Each wrapper casts the base class's netControl to the native type that its
 * CreateControl override supplies, and subscribes its native events in the constructor. The combo
 * box switches to owner-drawn image rendering once an ImageIcon item is added, and sizes itself by
 * measuring its items. The rest of the file declares interfaces only, with no shared state.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Collections.Generics;
using ILOG.J2CsMapping.Reflect;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Undo;
using ILOG.J2CsMapping.Util;
using ILOG.J2CsMapping.Util.Beans;
using ILOG.J2CsMapping.Util.Logging;
using ILOG.J2CsMapping.XML;
using ILOG.J2CsMapping.XML.Sax;
using valrinex.prochart;
using valrinex.prochart.alerts;
using valrinex.prochart.orders;
using valrinex.prochart.studies;
using valrinex.prochart.tools;
using net.activation;
using net.awt;
using net.awt.datatransfer;
using net.awt.events;
using net.io;
using net.lang;
using net.swing;
using net.swing.events;
using net.swing.table;
namespace net {
    namespace swing {
        /// <summary>
        /// Java-style drop-down list over a WinForms ComboBox. It also acts as its own
        /// ComboBoxEditor, and it reports every change of selected value to its item listeners.
        /// </summary>
        public class JComboBox : JComponent, ItemSelectable, ComboBoxEditor {
            /// <summary>
            /// Width in pixels that GetPreferredSize adds to the widest item, on top of the
            /// horizontal insets.
            /// </summary>
            public const int ARROW_SIZE = 30;

            /// <summary>
            /// The same object as netControl, cast once in the constructor so that later calls need
            /// no cast.
            /// </summary>
            internal ComboBox netCombo;
            /// <summary>
            /// Listeners are called in the order they were added. Duplicates are kept, so a
            /// listener added twice is called twice per change.
            /// </summary>
            LinkedList<ItemListener> selectionList;
            /// <summary>
            /// Set only by EnableImageCombo and never cleared. While true, DrawItem and
            /// GetPreferredSize treat every item as an ImageIcon.
            /// </summary>
            bool imageCombo;
            /// <summary>
            /// Mirrors the DropDownStyle chosen in SetEditable. GetSelectedItem reads it to decide
            /// whether typed text counts as a selection.
            /// </summary>
            bool editable;
            /// <summary>
            /// Affects only the measured width in GetPreferredSize. It is never added to the items.
            /// </summary>
            object prototype;

            /// <summary>
            /// A null array leaves the combo empty with nothing selected.
            /// </summary>
            public JComboBox(): this(null) { }

            public JComboBox(object[] array) {
                netCombo = (ComboBox)netControl;
                // Sets the non-editable DropDownList style before any item is added, so the
                // control starts out restricted to its list.
                SetEditable(false);
                if (array != null) {
                    foreach (object o in array) {
                        // AddItem already selects index 0 after the first item, so the explicit
                        // selection below sets the same index again.
                        AddItem(o);
                    }
                    if (array.Length > 0) {
                        netCombo.SelectedIndex = 0;
                    }
                };
                // The list and the handlers are created only after the items are in. Population
                // and initial selection therefore raise no SelectedValueChanged, whose loop would
                // otherwise run over a list that does not exist yet.
                selectionList = new LinkedList<ItemListener>();
                netCombo.SelectedValueChanged += new EventHandler(SelectedValueChanged);
                // Closing the drop-down hands focus to the parent control; see DropDownClosed.
                netCombo.DropDownClosed += new EventHandler(DropDownClosed);
            }

            /// <summary>
            /// Supplies the ComboBox that the constructor expects netControl to be.
            /// </summary>
            protected override Control CreateControl() {
                return new ComboBox();
            }

            /// <summary>
            /// Runs its body at most once. With OwnerDrawFixed, WinForms calls DrawItem to paint
            /// each item. From then on every item must be an ImageIcon whose image is a
            /// BufferedImage, because DrawItem and GetPreferredSize cast to both.
            /// </summary>
            protected void EnableImageCombo() {
                if (imageCombo) return;
                netCombo.DrawMode = DrawMode.OwnerDrawFixed;
                netCombo.DrawItem += new DrawItemEventHandler(DrawItem);
                imageCombo = true;
            }


            /// <summary>
            /// Index is -1 when WinForms asks for a paint with no item behind it, and that case
            /// draws nothing. The bounds keep their top-left corner but take the image's own width
            /// and height, so the bitmap is drawn at its natural size rather than stretched to the
            /// row.
            /// </summary>
            protected void DrawItem(object sender, DrawItemEventArgs e) {
                if (e.Index < 0) return;

                System.Drawing.Graphics g = e.Graphics; {
                    System.Drawing.Rectangle r = e.Bounds;
                    ImageIcon ii = (ImageIcon)GetItemAt(e.Index);
                    System.Drawing.Image i = ((net.awt.image.BufferedImage)ii.GetImage()).netBitmap;
                    r.Width = i.Width;
                    r.Height = i.Height;
                    g.DrawImage(i, r);
                }
            }


            /// <summary>
            /// Returns -1 when nothing is selected.
            /// </summary>
            public int GetSelectedIndex() {
                return netCombo.SelectedIndex;
            }


            public void SetSelectedIndex(int index) {
                netCombo.SelectedIndex = index;
            }


            /// <summary>
            /// An editable combo with typed text that matches no list entry has SelectedIndex -1,
            /// so the typed string is returned. For example, typing "15" into an editable combo
            /// whose items are "5" and "10" gives "15". A non-editable combo returns null in that
            /// case.
            /// </summary>
            public object GetSelectedItem() {
                if (netCombo.SelectedIndex != -1)
                    return netCombo.Items[netCombo.SelectedIndex];
                else if (editable)
                    return netCombo.Text;
                else
                    return null;
            }


            /// <summary>
            /// A null argument is ignored and leaves the selection as it is. An item that is not in
            /// the list gives IndexOf -1, which clears the selection instead.
            /// </summary>
            public void SetSelectedItem(object item) {
                if (item != null)
                    netCombo.SelectedIndex = netCombo.Items.IndexOf(item);
            }


            public int GetItemCount() {
                return netCombo.Items.Count;
            }


            /// <summary>
            /// Switches to image drawing before the add, so the first ImageIcon is already
            /// owner-drawn. Only an add that finds nothing selected changes the selection, so after
            /// the constructor has finished, the first item added to an empty combo raises a
            /// SelectedValueChanged notification.
            /// </summary>
            public void AddItem(object item) {
                if (item is ImageIcon)
                    EnableImageCombo();
                netCombo.Items.Add(item);
                if (netCombo.SelectedIndex == -1) netCombo.SelectedIndex = 0;
            }


            /// <summary>
            /// After clearing, the next AddItem selects its item again through the -1 check.
            /// </summary>
            public void RemoveAllItems() {
                netCombo.Items.Clear();
            }


            /// <summary>
            /// An index outside 0 to GetItemCount()-1 makes the WinForms item collection throw
            /// ArgumentOutOfRangeException.
            /// </summary>
            public object GetItemAt(int index) {
                return netCombo.Items[index];
            }


            public void AddItemListener(ItemListener listener) {
                selectionList.AddLast(listener);
            }


            /// <summary>
            /// Removes only the first matching entry. A listener that was never added is ignored
            /// without error.
            /// </summary>
            public void RemoveItemListener(ItemListener listener) {
                selectionList.Remove(listener);
            }


            /// <summary>
            /// DropDown lets the user type free text. DropDownList limits the value to list
            /// entries.
            /// </summary>
            public void SetEditable(bool editable) {
                this.editable = editable;
                if (editable)
                    netCombo.DropDownStyle = ComboBoxStyle.DropDown;
                else
                    netCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            }


            /// <summary>
            /// JComboBox implements ComboBoxEditor itself, so the returned editor acts directly on
            /// this combo's text.
            /// </summary>
            public ComboBoxEditor GetEditor() {
                return this;
            }


            public void SetRenderer(ListCellRenderer renderer) {
                test.Debug.Api("public void javax.swing.JComboBox.setRenderer(javax.swing.ListCellRenderer)");
            }


            /// <summary>
            /// The height is rowCount times ItemHeight. For example, rowCount 8 with items of
            /// height 15 gives 120 pixels; the drop-down shows up to that many rows, fewer when
            /// there are fewer items, and items added later count too.
            /// </summary>
            public void SetMaximumRowCount(int rowCount) {
                netCombo.DropDownHeight = rowCount * netCombo.ItemHeight;
            }


            public void SetPrototypeDisplayValue(object value) {
                prototype = value;
            }


            /// <summary>
            /// An explicit preferred size, or a disposed control, defers to the base class.
            /// Otherwise the width is the widest item plus ARROW_SIZE plus the left and right
            /// insets. The height is the native control's preferred height plus the top and bottom
            /// insets.
            /// </summary>
            public override Dimension GetPreferredSize() {
                if (prefSize != null || netCombo.IsDisposed)
                    return base.GetPreferredSize();

                if (imageCombo) {
                    int w = 0;
                    // Image mode measures bitmap widths only. The prototype is not considered in
                    // this branch.
                    foreach (object item in netCombo.Items) {
                        System.Drawing.Image i = ((net.awt.image.BufferedImage)((ImageIcon)item).GetImage()).netBitmap;
                        w = Math.Max(w, i.Width);
                    }
                    Insets p = Insets();
                    w += ARROW_SIZE + p.left + p.right;
                    int h = netControl.PreferredSize.Height + p.top + p.bottom;
                    return new Dimension(w, h);
                } else {
                    int w = 0;

                    // CreateGraphics needs a live control handle; the using block disposes the
                    // Graphics after measuring. Setting the page unit to pixels keeps
                    // MeasureString results in the same units as Dimension.
                    using (System.Drawing.Graphics g = netCombo.CreateGraphics()) {
                        g.PageUnit = GraphicsUnit.Pixel;
                        if (prototype != null) {
                            // The prototype counts only when it is wider than every item.
                            SizeF s = g.MeasureString(prototype.ToString(), netCombo.Font);
                            w = Math.Max(w, (int)s.Width);
                        }
                        foreach (object item in netCombo.Items) {
                            SizeF s = g.MeasureString(item.ToString(), netCombo.Font);
                            // Truncation drops the fraction. For example, a widest text of 72.6
                            // pixels with insets of 2 and 2 gives 72 + 30 + 4 = 106.
                            w = Math.Max(w, (int)s.Width);
                        }
                    }

                    Insets p = Insets();
                    w += ARROW_SIZE + p.left + p.right;
                    int h = netControl.PreferredSize.Height + p.top + p.bottom;
                    return new Dimension(w, h);
                }
            }
            /// <summary>
            /// Implements ComboBoxEditor by selecting the text in the edit portion of the combo.
            /// </summary>
            public void SelectAll() {
                netCombo.SelectAll();
            }


            /// <summary>
            /// Runs on every change of selected value, whether from the user, SetSelectedIndex,
            /// SetSelectedItem or the first AddItem. The event always carries a null item and state
            /// 1, so listeners must call GetSelectedItem to learn the new value.
            /// </summary>
            private void SelectedValueChanged(object sender, EventArgs e) {
                ItemEvent ie = new ItemEvent(this, 0, null, 1);
                foreach (ItemListener l in selectionList)
                    l.ItemStateChanged(ie);
            }

            /// <summary>
            /// Assumes the control has a parent when the list closes. Being virtual, it lets
            /// subclasses choose another focus target.
            /// </summary>
            protected virtual void DropDownClosed(object sender, EventArgs e) {
                netControl.Parent.Focus();
            }
        }


        /// <summary>
        /// Holds the listener list and the notifying handler shared by check boxes and radio
        /// buttons. Each subclass maps IsSelected and SetSelected onto its own native control and
        /// wires that control's CheckedChanged event to CheckedChanged.
        /// </summary>
        public abstract class JToggleButton : AbstractButton {
            /// <summary>
            /// Created in this base constructor, which runs before the subclass constructor body,
            /// so the list exists before any subclass subscribes its handler.
            /// </summary>
            LinkedList<ItemListener> selectionList;

            public JToggleButton() {
                selectionList = new LinkedList<ItemListener>();
            }


            public abstract bool IsSelected();

            public abstract void SetSelected(bool selected);


            public void AddItemListener(ItemListener listener) {
                selectionList.AddLast(listener);
            }


            /// <summary>
            /// Reads the state after the change: 1 when selected, 2 otherwise. Radio buttons in the
            /// same container uncheck one another, so one user click can run this handler on two
            /// instances, one reporting 2 and the other 1.
            /// </summary>
            protected void CheckedChanged(object sender, EventArgs e) {
                int state = (IsSelected() ? 1 : 2);
                ItemEvent ie = new ItemEvent(this, 0, null, state);
                foreach (ItemListener l in selectionList)
                    l.ItemStateChanged(ie);
            }
        }


        /// <summary>
        /// Checkable menu item that toggles its own check mark on click and then notifies its item
        /// listeners. Programmatic state changes raise no item event.
        /// </summary>
        public class JCheckBoxMenuItem : JMenuItem, ItemSelectable, SwingConstants {
            LinkedList<ItemListener> selectionList;

            /// <summary>
            /// The cast picks the String constructor overload for the null argument.
            /// </summary>
            public JCheckBoxMenuItem(): this((string)null) { }

            public JCheckBoxMenuItem(String text): base(text) {
                selectionList = new LinkedList<ItemListener>();
            }


            public bool GetState() {
                return netItem.Checked;
            }


            /// <summary>
            /// Locks this instance for the assignment through MethodImplOptions.Synchronized.
            /// SetSelected writes the same property without a lock.
            /// </summary>
            [MethodImpl(MethodImplOptions.Synchronized)]
            public void SetState(bool state) {
                netItem.Checked = state;
            }


            public bool IsSelected() {
                return netItem.Checked;
            }


            /// <summary>
            /// Changes the check mark silently. Only Click notifies item listeners.
            /// </summary>
            public void SetSelected(bool state) {
                netItem.Checked = state;
            }


            public void AddItemListener(ItemListener listener) {
                selectionList.AddLast(listener);
            }


            /// <summary>
            /// The check mark flips first, so base click handling and the item listeners all see
            /// the new state. For example, an unchecked item becomes checked and its listeners
            /// receive state 1.
            /// </summary>
            protected override void Click(object sender, EventArgs e) {
                SetState(!GetState());
                base.Click(sender, e);
                int state = (GetState() ? 1 : 2);
                ItemEvent ie = new ItemEvent(this, 0, null, state);
                foreach (ItemListener l in selectionList)
                    l.ItemStateChanged(ie);
            }
        }

        /// <summary>
        /// Radio button whose check changes, from user or code, reach the item listeners through
        /// JToggleButton.CheckedChanged.
        /// </summary>
        public class JRadioButton : JToggleButton {
            internal RadioButton netRadio;

            public JRadioButton() : this(null) { }

            /// <summary>
            /// Starts unselected.
            /// </summary>
            public JRadioButton(String text): this(text, false) { }

            public JRadioButton(String text, bool selected) {
                netRadio = (RadioButton)netControl;

                // A null text leaves the native control's text unchanged.
                if (text != null)
                    SetText(text);

                // Applied before the handler is subscribed, so the initial state raises no item
                // event.
                SetSelected(selected);

                netRadio.CheckedChanged += new EventHandler(CheckedChanged);
            }

            protected override Control CreateControl() {
                return new RadioButton();
            }


            public override bool IsSelected() {
                return netRadio.Checked;
            }


            public override void SetSelected(bool selected) {
                netRadio.Checked = selected;
            }
        }

        /// <summary>
        /// Check box that reports check changes through JToggleButton.CheckedChanged.
        /// </summary>
        public class JCheckBox : JToggleButton {
            internal CheckBox netCheck;

            public JCheckBox(): this("") { }

            public JCheckBox(String text): this(text, false) { }

            public JCheckBox(String text, bool selected) {
                netCheck = (CheckBox)netControl;

                // Unlike JRadioButton, the text is passed to SetText without a null check.
                SetText(text);
                // As with the radio button, the initial state is set before subscribing and so
                // notifies no one.
                SetSelected(selected);

                netCheck.CheckedChanged += new EventHandler(CheckedChanged);
            }

            protected override Control CreateControl() {
                return new CheckBox();
            }


            public override bool IsSelected() {
                return netCheck.Checked;
            }


            public override void SetSelected(bool selected) {
                netCheck.Checked = selected;
            }
        }
    }
}
namespace ILOG.J2CsMapping {
    namespace Collections {
        /// <summary>Root interface in the collection hierarchy.</summary>
        public interface IExtendedCollection : System.Collections.ICollection, System.Collections.IEnumerable {
            /// <summary>Adds the specified element to this collection.</summary>
            /// <param name="e">the element to add.</param>
            /// <returns>Returns <c>true</c> if the element was added, <c>false</c> otherwise.</returns>
            bool Add(System.Object e);
            /// <summary>Adds all the elements in the specified collection to this collection.</summary>
            /// <param name="c">the collection to add.</param>
            /// <returns>Returns <c>true</c> if the collection has changed, <c>false</c> otherwise.</returns>
            bool AddAll(System.Collections.ICollection c);
            /// <summary>Removes all of the elements from this collection.</summary>
            void Clear();
            /// <summary>Returns <c>true</c> if this collection contains the specified element.</summary>
            /// <param name="e">the element whose presence on this collection is to be tested.</param>
            /// <returns>Returns <c>true</c> if the element is contained, <c>false</c> otherwise.</returns>
            bool Contains(System.Object e);
            /// <summary>Returns <c>true</c> if this collection contains all the elements in the specified collection.</summary>
            /// <param name="c">the collection whose presence on this collection is to be tested</param>
            /// <returns>Returns <c>true</c> if the element is contained, <c>false</c> otherwise.</returns>
            bool ContainsAll(System.Collections.ICollection c);
            /// <summary>Removes the specified element from this collection (optional operation).</summary>
            /// <param name="e">the element to be removed from this collection, if present.</param>
            /// <returns>Returns <c>true</c> if the element was present in this collection, <c>false</c> otherwise.</returns>
            bool Remove(System.Object e);
            /// <summary>Removes all the elements in the specified collection from this collection (optional operation).</summary>
            /// <param name="c">the collection containing elements to be removed from this collection.</param>
            /// <returns>Returns <c>true</c> if the collection changed, <c>false</c> otherwise.</returns>
            bool RemoveAll(System.Collections.ICollection c);
            /// <param name="c">the collection that defines which elements this collection will retain.</param>
            /// <returns>Returns <c>true</c> if the collection changed, <c>false</c> otherwise.</returns>
            bool RetainAll(System.Collections.ICollection c);
            /// <summary>Returns an array containing all of the elements in this collection.</summary>
            /// <returns>Returns an array containing all of the elements in this collection.</returns>
            System.Object[] ToArray();
            /// <summary>Returns an array containing all of the elements in this collection; the runtime type of the returned array is the same as the one of the specified array.</summary>
            /// <param name="arr">the array into which the elements of this collection are to be stored, if it is big enough; otherwise, a new array of the same runtime type is allocated for this purpose.</param>
            /// <returns>Returns an array containing all of the elements in this collection.</returns>
            System.Object[] ToArray(System.Object[] arr);
        }

        /// <summary>
        /// Adds backward movement, index queries and in-place replacement. Unlike the generic
        /// IListIterator, it has no Add.
        /// </summary>
        public interface IListIterator : IRemoveableIterator, IIterator {
            bool HasPrevious();
            object Previous();
            int NextIndex();
            int PreviousIndex();
            void Set(object x);
        }
    }

    namespace Collections.Generics {
        /// <summary>
        /// Its bool Add has the same parameter list as the void Add inherited from
        /// ICollection&lt;T&gt;, so an implementing class must implement at least one of the two
        /// explicitly.
        /// </summary>
        public interface IExtendedCollection<T> : ICollection<T>, IEnumerable<T>, System.Collections.IEnumerable {
            bool Add(T e);
            bool AddAll(ICollection<T> c);
            bool ContainsAll(ICollection<T> c);
            bool RemoveAll(ICollection<T> c);
            bool RetainAll(ICollection<T> c);
            T[] ToArray();
            T[] ToArray(T[] arr);
        }

        /// <summary>
        /// Extends the generic cursor with backward movement, index queries, Set and Add.
        /// </summary>
        public interface IListIterator<T> : IIterator<T> {
            bool HasPrevious();
            T Previous();
            int NextIndex();
            int PreviousIndex();
            void Set(T x);
            void Add(T x);
        }
        /// <summary>
        /// This Add likewise clashes with ICollection&lt;E&gt;.Add and needs an explicit
        /// implementation of one of them. Removal and inspection each come in two forms: Remove and
        /// Poll, Element and Peek.
        /// </summary>
        public interface IQueue<E> : ICollection<E>, IEnumerable<E>, System.Collections.IEnumerable {
            bool Add(E e);
            bool Offer(E e);
            E Remove();
            E Poll();
            E Element();
            E Peek();
        }
    }

    namespace Reflect {
        using System.Reflection;
        /// <summary>
        /// Receives the called method as a MethodInfo with its arguments as an object array, and
        /// returns the call's result as object.
        /// </summary>
        public interface InvocationHandler {
            object Invoke(object proxy, MethodInfo method, object[] args);
        }
    }

    namespace Text {
        /// <summary>
        /// Implementers must supply both the object-based Format inherited from IlFormat and this
        /// DateTime overload. A call with an argument whose static type is DateTime binds to the
        /// DateTime overload.
        /// </summary>
        public interface DateFormat : IlFormat {
            DateTime Parse(string text);
            String Format(DateTime date);
            void SetLenient(bool lenient);
            void ApplyPattern(String s);
        }

        /// <summary>
        /// Every movement call returns a char, so callers get the character at the new position
        /// without a separate read.
        /// </summary>
        public interface ICharacterIterator {
            char First();
            char Last();
            char Current();
            char Next();
            char Previous();
            char SetIndex(int position);
            int GetBeginIndex();
            int GetEndIndex();
            int GetIndex();
        }

    }

    namespace Undo {
        /// <summary>
        /// AddEdit and ReplaceEdit take another edit and return whether it was taken in, so related
        /// edits can be merged into one undo step.
        /// </summary>
        public interface IUndoableEdit {
            void Undo();
            bool CanUndo();
            void Redo();
            bool CanRedo();
            void Die();
            bool AddEdit(IUndoableEdit anEdit);
            bool ReplaceEdit(IUndoableEdit anEdit);
            bool IsSignificant();
            String GetPresentationName();
            String GetUndoPresentationName();
            String GetRedoPresentationName();
        }

        /// <summary>
        /// Receives an UndoableEditEvent for each undoable edit.
        /// </summary>
        public interface IUndoableEditListener : IEventListener {
            void UndoableEditHappened(UndoableEditEvent e);
        }
    }

    namespace Util {
        // Java Thread interfaces
        public interface IRunnable {
            /// <summary>
            /// Has the same shape as net.lang.Runnable but is a separate type, so an object
            /// implementing one cannot be passed where the other is expected.
            /// </summary>
            void Run();
        }
    }

    namespace Util.Beans {
        public interface IPropertyChangeListener : IEventListener {
            void PropertyChange(PropertyChangeEvent evt);
        }
    }

    namespace Util.Logging {
        /// <summary>
        /// Decides per LogRecord whether the record is logged.
        /// </summary>
        public interface Filter {
            bool IsLoggable(LogRecord logrecord);
        }
    }

    namespace XML {
        using ILOG.J2CsMapping.Collections;

        /// <summary>
        /// Property names come back through the non-generic IIterator from
        /// ILOG.J2CsMapping.Collections rather than an IEnumerable. The handler is identified by a
        /// System.Type.
        /// </summary>
        public interface PersistentObject {
            void AddXmlProperty(String str, Object obj);
            void RemoveXmlProperty(String str);
            Object GetXmlProperty(String str);
            IIterator GetXmlPropertyNames();
            System.Type GetXmlHandlerClass();
            String GetXmlVersion();
        }

        /// <summary>
        /// Callback set for an event-driven XML reader. Text and whitespace arrive as a char array
        /// with two int arguments rather than as strings.
        /// </summary>
        public interface XmlHandler {
            void StartDocument();
            void EndDocument();
            object ResolveEntity(String str, String arg);
            void StartExternalEntity(String str);
            void EndExternalEntity(String str);
            void DoctypeDecl(String str, String arg, String str0);
            void Attribute(String str, String arg, bool flag);
            void StartElement(String str);
            void EndElement(String str);
            void CharData(char[] cs, int i, int i0);
            void IgnorableWhitespace(char[] cs, int i, int i0);
            void ProcessingInstruction(String str, String arg);
            void Error(String str, String arg, int i, int i0);
        }
    }
}

namespace ILOG.J2CsMapping.XML.Sax {
    using System.IO;

    /// <summary>
    /// SAX-style content callbacks. Note that the locator parameter is typed Locator, not the
    /// ILocator declared below.
    /// </summary>
    public interface IContentHandler {
        void SetDocumentLocator(Locator locator);
        void StartDocument();
        void EndDocument();
        void ProcessingInstruction(String target, String data);
        void StartPrefixMapping(String prefix, String uri);
        void EndPrefixMapping(String prefix);
        void StartElement(String namespaceURI, String localName, String rawName, IAttributes atts);
        void EndElement(String namespaceURI, String localName, String rawName);
        void Characters(char[] ch, int start, int end);
        void IgnorableWhitespace(char[] ch, int start, int end);
        void SkippedEntity(String name);
    }

    public interface IErrorHandler {
        void Error(SAXParseException ex);
        void FatalError(SAXParseException ex);
        void Warning(SAXParseException ex);
    }

    /// <summary>
    /// Both properties have setters, so a parser can move the reported position as it reads.
    /// </summary>
    public interface ILocator {
        int LineNumber { get; set; }

        int ColumnNumber { get; set; }
    }

    /// <summary>
    /// Has no access modifier, so it is internal to its assembly. The handlers are write-only
    /// properties and cannot be read back from the parser.
    /// </summary>
    interface ISaxParser {
        void Parse(TextReader text);
        void Parse(String text);
        IErrorHandler ErrorHandler { set; }
        IContentHandler Handler { set; }
    }
}
namespace valrinex.prochart {
    using ILOG.J2CsMapping.Collections;

    /// <summary>
    /// Callbacks from the chart back into the surrounding user interface: study and drawing edits,
    /// streaming quotes, scrollbar state and alert changes.
    /// </summary>
    public interface GUIConnector {
        void DeleteComparison(String s);
        void DeleteStudy(int num);
        void EditStudy(int num);
        void DeleteChartPattern(int num);
        void EditChartPattern(int num);
        void DeleteOscillator(int num);
        void EditOscillator(int num);
        void DrawFinished();
        void TrendlineUpdate(int style);
        void EditCommand(String command);
        /// <summary>
        /// Its parameter order differs from IDataConsumer.UpdateStreamingInfo: last comes second
        /// here, and volume is a long here but an int there.
        /// </summary>
        void UpdateStreamingInfo(String time, double last, double bid, int bidSize,
                                        double ask, int askSize, double change, long volume);
        void SetStreamingInfo(String symbol, double last, double change, double bid, double ask);
        void ReportOHLCV(double open, double high, double low, double close, long vol);
        void GeneralEventMessage(String s);
        void ConfigureScrollbar(int totalBars, int start, int end);
        int GetScrollbarMaximum();
        int GetScrollbarValue();
        int GetScrollbarVisibleAmount();
        void SetScrollbarVisibleAmount(int amt);
        void SetScrollbarMaximum(int max);
        void SetScrollbarValue(int val);
        void SynchronizeScrollbar(int startValue);
        void StartDataRefresh();
        void FinishDataRefresh();
        void AddStudy(Study study);
        void AddOscillator(Oscillator osc);
        void UpdateStudy(Study study);
        void ChangeConfiguration(Configurable c);

        void AddDrawItem(Object o);
        void DeleteDrawItem(Object o);
        void MoveDrawItem(Moveable m);

        void ChangeAlert(Alert a);
        void DeleteAlert(Alert a);
    }

    /// <summary>
    /// Receives data pushed from an IDataProducer. Times are nullable DateTime values, so a call
    /// may pass no time.
    /// </summary>
    public interface IDataConsumer {
        void SetPendingData(System.Collections.ArrayList v);

        void UpdateTick(DateTime? tickTime, double val, double volume);

        void BarCloseUpdate();

        void SetMarketOpenTime(DateTime? d);

        void SetMarketCloseTime(DateTime? d);

        void SetDecimals(int i);

        void SetStatus(int i);

        void SetDataUnavailableMessage();

        void UpdateStreamingInfo(String timestamp, double bid, int bidsize,
                                        double ask, int asksize, double last, double d, int volume);
        bool IsOverlayData();

        void SetStreamingTickData(String timestamp, double price, double change, double bid, double ask);
    }


    /// <summary>
    /// Produces chart data. FullUpdate takes the IDataConsumer that receives the result.
    /// </summary>
    public interface IDataProducer {
        void SetApplet(net.applet.Applet a);

        net.applet.Applet GetApplet();

        void SetSymbol(String s);

        String GetSymbol();

        void SetInterval(int interval);

        int GetInterval();

        void SetCustomInterval(int interval, int multiple);

        void SetDuration(int d);

        int GetDuration();

        void SetCustomDuration(DateTime? start, DateTime? end);

        DateTime?[] GetCustomDuration();

        void FullUpdate(IDataConsumer dh);

        void PrependRequest(int bars);

        void StartRealTime();

        void StopRealTime();

        void SetPreBars(int preBars);

        int GetPreBars();

        void SetPriceType(int type);

        int GetPriceType();
    }

    /// <summary>
    /// Returns the frame for the component that asks for it.
    /// </summary>
    public interface JFrameProvider {
        JFrame GetJFrame(AWTComponent requestSource);
    }

    /// <summary>
    /// StartMove returns a bool. Move and FinishMove both receive the start and end points of the
    /// step.
    /// </summary>
    public interface Moveable {
        bool StartMove(net.awt.Point start);

        void Move(net.awt.Point from, net.awt.Point to);

        void FinishMove(net.awt.Point from, net.awt.Point to);

        void SetOpenForEditing(bool open);

        bool IsOpenForEditing();
    }

    public interface Paintable {
        void Paint(net.awt.Graphics g);
    }

    /// <summary>
    /// Hit-testing and drawing contract: Contains tests a point, and Highlight draws in a distinct
    /// form from Draw.
    /// </summary>
    public interface Pickable {
        bool Contains(net.awt.Point p);

        string GetDescription();

        void Draw(net.awt.Graphics g);

        void Highlight(net.awt.Graphics g);

        void SetWindow(int id);
    }

    public interface Saveable //Mark for saveable
    {
        string GetSaveString();
    }

    /// <summary>
    /// Trade callback carrying a type code, the ISIN, price and quantity.
    /// </summary>
    public interface TradeListener {
        void OnTradeActionPerformed(int tradeType, string isin, double price, int quantity);
    }
}
namespace valrinex.prochart.alerts {
    using ILOG.J2CsMapping.Collections;

    /// <summary>
    /// Receives the alert and two string arguments through setters, then is triggered through
    /// Alert().
    /// </summary>
    public interface AlertCallback {
        void SetAlert(Alert a);
        void SetArg1(String arg);
        void SetArg2(String arg);

        void Alert();
    }

    /// <summary>
    /// Exposes one double per index.
    /// </summary>
    public interface Measurable {
        double ValueAtIndex(int index);
    }
}
namespace valrinex.prochart.orders {
    /// <summary>
    /// Creation takes the ISIN, price, direction and target chart rather than an Order.
    /// </summary>
    public interface OrderChangeListener {
        void CancelOrder(Order order);

        void ChangeOrder(Order order);

        void CreateOrder(String isin, double price, int direction, PChart chartToApplyTo);
    }
}

namespace valrinex.prochart.studies {
    /// <summary>
    /// Volume-related study values, with a switch for whether volume is used.
    /// </summary>
    public interface VolumeStudy {
        double[] GetStudyValues();

        bool GetDoVolume();

        void SetDoVolume(bool vol);
    }
}
 
namespace valrinex.prochart.tools {
    using ILOG.J2CsMapping.Collections;

    /// <summary>
    /// Pairs reading and writing of a ToolConfiguration.
    /// </summary>
    public interface Configurable {
        ToolConfiguration GetConfiguration();

        void UpdateConfiguration(ToolConfiguration configuration);
    }

    public interface HasDialog {
        void LaunchConfigurationDialog();
    }

    public interface HasPopupMenu {
        void ShowPopupMenu(AWTComponent c, int x, int y);
    }
    /// <summary>
    /// Every mouse handler returns an int. SetChartPanel supplies the panel being handled.
    /// </summary>
    public interface MouseActionProcessor {
        void SetChartPanel(ChartPanel p);

        int ProcessMousePress(MouseEvent e);

        int ProcessMouseClick(MouseEvent e);

        int ProcessMouseDrag(MouseEvent e);

        int ProcessMouseMove(MouseEvent e);

        int ProcessMouseRelease(MouseEvent e);

        bool IsDrawTool();
    }
}
namespace net.activation {
    /// <summary>
    /// Exposes its data as separate input and output streams plus a name and content type.
    /// </summary>
    public interface DataSource {
        String GetName();
        System.IO.Stream GetInputStream();
        String GetContentType();
        System.IO.Stream GetOutputStream();
    }
}
namespace net.awt {
    /// <summary>
    /// Extends ILayoutable, so a layout manager can itself be placed inside another layout.
    /// </summary>
    public interface ILayoutManager : ILayoutable {
        void AddLayoutable(ILayoutable l, Object constraints);
        void RemoveLayoutable(ILayoutable l);
        void RemoveAll();
    }

    public interface ILayoutable {
        void SuspendLayout();
        void ResumeLayout();
        Dimension GetMinimumSize();
        Dimension GetMaximumSize();
        Dimension GetPreferredSize();
        void Layout();
        void SetSize(Dimension s);
        void SetLocation(Point p);
        bool IsVisible();
        Insets Insets();
    }
    /// <summary>
    /// Adds binding to the AWTContainer being laid out.
    /// </summary>
    public interface LayoutManager : ILayoutManager, ILayoutable {
        void SetContainer(AWTContainer container);
    }
}
namespace net.awt.datatransfer {
    /// <summary>
    /// Returns the data for the requested DataFlavor. IsDataFlavorSupported lets callers check
    /// before asking.
    /// </summary>
    public interface Transferable {
        object GetTransferData(DataFlavor flavor);

        bool IsDataFlavorSupported(DataFlavor flavor);
    }
}
namespace net.awt.events {
    public interface ActionListener {
        void ActionPerformed(ActionEvent p1);
    }
    public interface AdjustmentListener {
        void AdjustmentValueChanged(AdjustmentEvent e);
    }

    /// <summary>
    /// Implemented by listeners registered on JComboBox, JToggleButton and JCheckBoxMenuItem.
    /// </summary>
    public interface ItemListener {
        void ItemStateChanged(ItemEvent e);
    }

    public interface KeyListener {
        void KeyPressed(KeyEvent e);
        void KeyReleased(KeyEvent e);
        void KeyTyped(KeyEvent e);
    }
    public interface MouseListener {
        void MouseExited(MouseEvent e);
        void MouseClicked(MouseEvent e);
        void MouseEntered(MouseEvent e);
        void MouseReleased(MouseEvent e);
        void MousePressed(MouseEvent e);
    }
    public interface MouseMotionListener {
        void MouseDragged(MouseEvent e);
        void MouseMoved(MouseEvent e);
    }

    public interface MouseWheelListener {
        void MouseWheelMoved(MouseWheelEvent e);
    }

    /// <summary>
    /// Declares only the closing callback.
    /// </summary>
    public interface WindowListener {
        void WindowClosing(WindowEvent e);
    }
}
namespace net.io {
    /// <summary>
    /// Judges one FileInfo. FilenameFilter below judges a directory plus a name instead.
    /// </summary>
    public interface FileFilter {
        bool Accept(System.IO.FileInfo file);
    }

    public interface FilenameFilter {
        bool Accept(System.IO.FileInfo dir, String name);
    }
}
namespace net.lang {
    /// <summary>
    /// Separate from ILOG.J2CsMapping.Util.IRunnable despite the same single Run method.
    /// </summary>
    public interface Runnable {
        void Run();
    }
}
namespace net.swing {
    /// <summary>
    /// Extends net.awt.ItemSelectable, named in full here.
    /// </summary>
    public interface ButtonModel : net.awt.ItemSelectable {
        void SetSelected(bool p1);
        void SetEnabled(bool p1);
        string GetActionCommand();
        void AddActionListener(net.awt.events.ActionListener p1);
        void SetActionCommand(string p1);
        void AddItemListener(net.awt.events.ItemListener p1);
        bool IsSelected();
        void AddChangeListener(ChangeListener p1);
        void RemoveItemListener(net.awt.events.ItemListener p1);
    }

    /// <summary>
    /// Implemented by JComboBox itself, whose GetEditor returns the combo.
    /// </summary>
    public interface ComboBoxEditor {
        void SelectAll();
    }

    /// <summary>
    /// Adds selected-item access and a size query to ListModel.
    /// </summary>
    public interface ComboBoxModel : ListModel {
        object GetSelectedItem();
        void SetSelectedItem(object p1);
        int GetSize();
    }

    public interface ListSelectionModel {
        void SetSelectionMode(int p1);
        void AddListSelectionListener(net.swing.events.ListSelectionListener p1);
    }

    /// <summary>
    /// Index-based selection that reports changes through ChangeListener.
    /// </summary>
    public interface SingleSelectionModel {
        void SetSelectedIndex(int p1);
        bool IsSelected();
        void AddChangeListener(ChangeListener p1);
        int GetSelectedIndex();
    }
}


namespace net.swing.events {
    public interface ChangeListener {
        void StateChanged(ChangeEvent p1);
    }

    public interface ListSelectionListener {
        void ValueChanged(ListSelectionEvent e);
    }
}

namespace net.swing.table {
    using ILOG.J2CsMapping.Collections;

    /// <summary>
    /// Returns the concrete DefaultTableCellRenderer type rather than a general component.
    /// </summary>
    public interface TableCellRenderer {
        DefaultTableCellRenderer GetTableCellRendererComponent(JTable table, Object value, bool isSelected, bool hasFocus, int row, int column);
    }

    /// <summary>
    /// Columns come back through the non-generic IIterator imported above.
    /// </summary>
    public interface TableColumnModel {
        IIterator GetColumns();
        int GetColumnCount();
    }

    /// <summary>
    /// Cell values are read by two int arguments and returned as Object.
    /// </summary>
    public interface TableModel {
        int GetColumnCount();
        String GetColumnName(int p1);
        int GetRowCount();
        Object GetValueAt(int p1, int p2);
    }
}
