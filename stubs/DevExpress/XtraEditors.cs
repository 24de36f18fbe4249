// Stand-in for the DevExpress XtraEditors check-list combo box (CheckedComboBoxEdit), which no
// registry serves. Only the members DormeTro calls (frmMain's cbToolIDs): a plain Windows Forms
// control with a text box and a drop-down button that opens a checked list of Properties.Items.
// EditValue holds the values of the checked items joined by ", ", and EditValueChanged is raised
// when it changes (not while Properties is between BeginInit and EndInit).
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.Utils
{
    public class AppearanceOptions
    {
        public bool UseFont { get; set; }
    }

    public class AppearanceObject
    {
        public Font Font { get; set; }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
    }
}

namespace DevExpress.XtraEditors.Controls
{
    /// <summary>
    /// This stub has only three of DevExpress's predefined button kinds.
    /// </summary>
    public enum ButtonPredefines { Combo, DropDown, Ellipsis }

    public class EditorButton
    {
        public EditorButton(ButtonPredefines kind) { Kind = kind; }
        public ButtonPredefines Kind { get; set; }
    }

    public class EditorButtonCollection : Collection<EditorButton>
    {
        internal event EventHandler Changed;
        public void AddRange(EditorButton[] buttons)
        {
            foreach (var b in buttons) Add(b);
        }
        /// <summary>
        /// Only adding a button raises Changed, so a removed button stays drawn until the next
        /// insert or EndInit; DevExpress updates the editor on any change to Buttons.
        /// </summary>
        protected override void InsertItem(int index, EditorButton item) { base.InsertItem(index, item); Changed?.Invoke(this, EventArgs.Empty); }
    }

    public class CheckedListBoxItem
    {
        public CheckedListBoxItem(object value) { Value = value; }
        public object Value { get; set; }
        public CheckState CheckState { get; set; }
        public override string ToString() { return Convert.ToString(Value); }
    }

    public class CheckedListBoxItemCollection : Collection<CheckedListBoxItem>
    {
        public int Add(object value)
        {
            base.Add(new CheckedListBoxItem(value));
            return Count - 1;
        }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public class RepositoryItemCheckedComboBoxEdit : ISupportInitialize
    {
        internal bool IsLoading;
        internal event EventHandler Initialized;

        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDropDown { get; } = new AppearanceObject();
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        public CheckedListBoxItemCollection Items { get; } = new CheckedListBoxItemCollection();
        public int DropDownRows { get; set; } = 7;
        public string NullValuePrompt { get; set; } = "";
        public bool NullValuePromptShowForEmptyValue { get; set; }
        public bool SelectAllItemVisible { get; set; } = true;
        internal const char SeparatorChar = ',';

        public void BeginInit() { IsLoading = true; }
        public void EndInit()
        {
            IsLoading = false;
            Initialized?.Invoke(this, EventArgs.Empty);
        }
    }
}

namespace DevExpress.XtraEditors
{
    public class CheckedComboBoxEdit : Control
    {
        private const string SelectAllText = "(Select All)";
        private readonly TextBox box = new TextBox { ReadOnly = true, BorderStyle = BorderStyle.None, Dock = DockStyle.Fill };
        private readonly Panel buttons = new Panel { Dock = DockStyle.Right, Width = 0 };
        private object editValue;

        public CheckedComboBoxEdit()
        {
            Properties = new RepositoryItemCheckedComboBoxEdit();
            Properties.Initialized += (s, e) => ApplyProperties();
            Properties.Buttons.Changed += (s, e) => ApplyProperties();
            BackColor = SystemColors.Window;
            Padding = new Padding(2);
            Controls.Add(box);
            Controls.Add(buttons);
            box.Click += (s, e) => ShowPopup();
            ApplyProperties();
        }

        public RepositoryItemCheckedComboBoxEdit Properties { get; }

        public event EventHandler EditValueChanged;

        /// <summary>The checked items' values joined by the separator and a space.</summary>
        [DefaultValue(null)]
        public object EditValue
        {
            get { return editValue; }
            set
            {
                if (Equals(editValue, value)) return;
                editValue = value;
                var wanted = Convert.ToString(value).Split(RepositoryItemCheckedComboBoxEdit.SeparatorChar).Select(t => t.Trim()).ToList();
                foreach (var item in Properties.Items)
                    item.CheckState = wanted.Contains(Convert.ToString(item.Value)) ? CheckState.Checked : CheckState.Unchecked;
                ShowValue();
                if (!Properties.IsLoading) EditValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public override string Text
        {
            get { return Convert.ToString(editValue); }
            set { EditValue = value ?? ""; }
        }

        private void ApplyProperties()
        {
            if (Properties.Appearance.Options.UseFont && Properties.Appearance.Font != null) box.Font = Properties.Appearance.Font;
            buttons.Controls.Clear();
            foreach (var eb in Properties.Buttons)
            {
                var kind = eb.Kind;
                var b = new Button { Dock = DockStyle.Right, Width = 24, FlatStyle = FlatStyle.Flat,
                    Text = kind == ButtonPredefines.Combo || kind == ButtonPredefines.DropDown ? "\u25BC" : "..." };
                b.Click += (s, e) => ShowPopup();
                buttons.Controls.Add(b);
            }
            buttons.Width = 24 * Properties.Buttons.Count;
            ShowValue();
        }

        private void ShowValue()
        {
            var text = Convert.ToString(editValue);
            var prompt = text.Length == 0 && Properties.NullValuePromptShowForEmptyValue;
            box.ForeColor = prompt ? SystemColors.GrayText : SystemColors.WindowText;
            box.Text = prompt ? Properties.NullValuePrompt : text;
        }

        private void ShowPopup()
        {
            var list = new CheckedListBox { CheckOnClick = true, IntegralHeight = false, BorderStyle = BorderStyle.None };
            if (Properties.AppearanceDropDown.Options.UseFont && Properties.AppearanceDropDown.Font != null)
                list.Font = Properties.AppearanceDropDown.Font;
            var offset = Properties.SelectAllItemVisible ? 1 : 0;
            if (offset == 1) list.Items.Add(SelectAllText, Properties.Items.Count > 0 && Properties.Items.All(i => i.CheckState == CheckState.Checked));
            foreach (var item in Properties.Items) list.Items.Add(item, item.CheckState == CheckState.Checked);
            var rows = Math.Max(1, Math.Min(Properties.DropDownRows, list.Items.Count));
            list.Size = new Size(Width, rows * list.ItemHeight + 4);
            bool syncing = false;
            // Each check in the popup sets EditValue and raises EditValueChanged at once; the
            // DevExpress popup has OK and Cancel buttons and sets EditValue when it closes, not on
            // each check.
            list.ItemCheck += (s, e) =>
            {
                if (syncing) return;
                syncing = true;
                if (offset == 1 && e.Index == 0)
                    for (int i = 1; i < list.Items.Count; i++) list.SetItemCheckState(i, e.NewValue);
                syncing = false;
                var states = Properties.Items.Select((it, i) => i + offset == e.Index ? e.NewValue
                    : offset == 1 && e.Index == 0 ? e.NewValue : list.GetItemCheckState(i + offset)).ToList();
                for (int i = 0; i < states.Count; i++) Properties.Items[i].CheckState = states[i];
                var sep = RepositoryItemCheckedComboBoxEdit.SeparatorChar + " ";
                EditValue = string.Join(sep, Properties.Items.Where(it => it.CheckState == CheckState.Checked).Select(it => Convert.ToString(it.Value)));
            };
            var popup = new ToolStripDropDown { Padding = Padding.Empty };
            popup.Items.Add(new ToolStripControlHost(list) { Padding = Padding.Empty, AutoSize = false, Size = list.Size });
            popup.Closed += (s, e) => popup.Dispose();
            popup.Show(this, new Point(0, Height));
        }
    }
}
