// Stand-in for the control arrays of Microsoft.VisualBasic.Compatibility.VB6 (LabelArray,
// ButtonArray, GroupBoxArray, FileListBoxArray): the designer files join controls to an array with
// SetIndex, the forms reach them by index or For Each, and handle their events once for the whole
// array (Handles arr.Click), telling them apart by the sender through GetIndex.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    public abstract class BaseControlArray<T> : Component, ISupportInitialize, IEnumerable where T : Control
    {
        private readonly SortedList<short, T> controls = new SortedList<short, T>();

        protected BaseControlArray(IContainer container)
        {
            container.Add(this);
        }

        /// <summary>The control set at this index.</summary>
        public T this[short index]
        {
            get { return controls[index]; }
        }

        /// <summary>Puts the control in the array at this index and passes its events on to the array's.</summary>
        public void SetIndex(T control, short index)
        {
            controls[index] = control;
            HookUpEvents(control);
        }

        /// <summary>The index the control was set at.</summary>
        public short GetIndex(T control)
        {
            int at = controls.IndexOfValue(control);
            if (at < 0)
                throw new ArgumentException("The control is not in this array.");
            return controls.Keys[at];
        }

        /// <summary>The controls in the order of their indexes.</summary>
        public IEnumerator GetEnumerator()
        {
            return controls.Values.GetEnumerator();
        }

        protected virtual void HookUpEvents(T control)
        {
        }

        void ISupportInitialize.BeginInit()
        {
        }

        void ISupportInitialize.EndInit()
        {
        }
    }

    public class LabelArray : BaseControlArray<Label>
    {
        public LabelArray(IContainer container) : base(container)
        {
        }

        /// <summary>Raised when any label of the array is clicked; the sender is that label.</summary>
        public event EventHandler Click;

        protected override void HookUpEvents(Label control)
        {
            control.Click += (sender, e) => Click?.Invoke(sender, e);
        }
    }

    public class ButtonArray : BaseControlArray<Button>
    {
        public ButtonArray(IContainer container) : base(container)
        {
        }

        /// <summary>Raised when any button of the array is clicked; the sender is that button.</summary>
        public event EventHandler Click;

        protected override void HookUpEvents(Button control)
        {
            control.Click += (sender, e) => Click?.Invoke(sender, e);
        }
    }

    public class GroupBoxArray : BaseControlArray<GroupBox>
    {
        public GroupBoxArray(IContainer container) : base(container)
        {
        }
    }

    public class FileListBoxArray : BaseControlArray<FileListBox>
    {
        public FileListBoxArray(IContainer container) : base(container)
        {
        }

        /// <summary>Raised when the selection of any list of the array changes; the sender is that list.</summary>
        public event EventHandler SelectedIndexChanged;

        protected override void HookUpEvents(FileListBox control)
        {
            control.SelectedIndexChanged += (sender, e) => SelectedIndexChanged?.Invoke(sender, e);
        }
    }
}
