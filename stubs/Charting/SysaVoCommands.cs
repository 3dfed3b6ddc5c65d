// Stand-in for the charting library (SysaVo.ChartFX generation): commands, command bars and the
// tool/menu bars that list them. Written from the suite's callers; a bar shows its commands as a
// ToolStrip/MenuStrip and a click runs the command through the chart.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;

namespace SysaVo.ChartFX
{
    [Flags]
    public enum CommandStyle
    {
        None = 0,
        ToggleButton = 1,
        RadioButton = 2,
        Checked = 4,
        ShowText = 8,
        ShowImage = 64,
        DropDown = 256,
    }

    /// <summary>The built-in command IDs. Gallery commands pick the chart type of the same name.</summary>
    public enum CommandID
    {
        Lines = 29400, Bar, Area, Scatter, Pie, Curve, Pareto, Step, Cube, Doughnut, Gantt, Pyramid, Radar, Surface, CurveArea, Contour, Bubble, Candlestick, HiLowClose, OpenHiLowClose,
        ToolBar = 29440, MenuBar, SerLegBox, LegendBox, DataEditor, Properties, DataPalette, Gallery, Chart3D, Cluster,
        File, Edit, Import, Export, Print, PrintPreview, PageSetup, Copy, CopyBitmap, CopyData,
        PointLabels = 29469,
        Options = 29477, Stacked = 29478,
        Smooth = 29520,
    }

    /// <summary>The ordered list of sub-command IDs of a command (a drop-down or menu).</summary>
    public class SubCommandList : IEnumerable
    {
        internal readonly List<int> Items = new List<int>();
        internal event EventHandler Changed;

        /// <summary>The sub-command ID at index; setting index Count appends one.</summary>
        public int this[int index]
        {
            get { return Items[index]; }
            set
            {
                if (index == Items.Count) Items.Add(value);
                else Items[index] = value;
                OnChanged();
            }
        }

        public int Count { get { return Items.Count; } }

        /// <summary>Inserts count empty (0) entries at index.</summary>
        public void InsertSubCommands(int count, int index)
        {
            for (int i = 0; i < count; i++) Items.Insert(index, 0);
            OnChanged();
        }

        public void RemoveSubCommand(int index)
        {
            Items.RemoveAt(index);
            OnChanged();
        }

        public IEnumerator GetEnumerator() { return Items.GetEnumerator(); }

        void OnChanged() { if (Changed != null) Changed(this, EventArgs.Empty); }
    }

    public partial class Command
    {
        string text = "";
        bool enabled = true, isChecked;
        internal event EventHandler Changed;

        public Command(int id)
        {
            ID = id;
            SubCommandID = new SubCommandList();
            SubCommandID.Changed += delegate { OnChanged(); };
            Picture = -1;
        }

        public int ID { get; private set; }
        public CommandStyle Style { get; set; }
        public int Picture { get; set; }
        public SubCommandList SubCommandID { get; private set; }

        public string Text
        {
            get { return text; }
            set { text = value ?? ""; OnChanged(); }
        }

        public bool Enabled
        {
            get { return enabled; }
            set { enabled = value; OnChanged(); }
        }

        /// <summary>Checking a command of a radio group (RadioGroup not 0) unchecks the others of its bar's group.</summary>
        public bool Checked
        {
            get { return isChecked; }
            set
            {
                isChecked = value;
                if (value && RadioGroup != 0 && Owner != null)
                    foreach (var other in Owner.Items)
                        if (other != this && other.RadioGroup == RadioGroup && other.isChecked) { other.isChecked = false; other.OnChanged(); }
                OnChanged();
            }
        }

        internal int RadioGroup;
        internal Base.CommandBar Owner;

        public void InsertSubCommands(int count, int index) { SubCommandID.InsertSubCommands(count, index); }

        public void RemoveSubCommand(int index) { SubCommandID.RemoveSubCommand(index); }

        /// <summary>The position of the sub-command with this ID, or -1.</summary>
        public int FindSubCommandID(int id) { return SubCommandID.Items.IndexOf(id); }

        void OnChanged() { if (Changed != null) Changed(this, EventArgs.Empty); }
    }
}

namespace SysaVo.ChartFX.Base
{
    /// <summary>The commands of a chart (or an extension), by ID, with their pictures.</summary>
    public partial class CommandBar : IDisposable, IEnumerable
    {
        internal readonly List<Command> Items = new List<Command>();
        internal readonly List<Image> Pictures = new List<Image>();
        internal event EventHandler Changed;

        /// <summary>The command with this ID; a command not yet known is created empty.</summary>
        public Command this[int id]
        {
            get
            {
                foreach (var c in Items) if (c.ID == id) return c;
                return AddCommand(id);
            }
        }

        public Command AddCommand(int id)
        {
            foreach (var c in Items) if (c.ID == id) return c;
            var cmd = new Command(id) { Owner = this };
            cmd.Changed += delegate { OnChanged(); };
            Items.Add(cmd);
            OnChanged();
            return cmd;
        }

        internal bool Contains(int id)
        {
            foreach (var c in Items) if (c.ID == id) return true;
            return false;
        }

        /// <summary>Adds a picture and returns its index for Command.Picture.</summary>
        public int AddPicture(Image picture)
        {
            Pictures.Add(picture);
            return Pictures.Count - 1;
        }

        internal Image GetPicture(int index)
        {
            return index >= 0 && index < Pictures.Count ? Pictures[index] : null;
        }

        public IEnumerator GetEnumerator() { return Items.GetEnumerator(); }

        public virtual void Dispose()
        {
            Items.Clear();
            Pictures.Clear();
        }

        internal void OnChanged() { if (Changed != null) Changed(this, EventArgs.Empty); }
    }

    /// <summary>A bar (tool bar or menu bar): the ordered command IDs it shows, 0 or -1 for a separator.</summary>
    public partial class ToolBar
    {
        internal readonly List<int> Items = new List<int>();
        bool visible = true;
        CommandBar commands;
        internal event EventHandler Changed;

        public ToolBar() { }

        internal ToolBar(CommandBar commands, params int[] ids)
        {
            this.commands = commands;
            Items.AddRange(ids);
        }

        public CommandBar Commands
        {
            get { return commands; }
            set { commands = value; OnChanged(); }
        }

        public int Length { get { return Items.Count; } }

        public bool Visible
        {
            get { return visible; }
            set { visible = value; OnChanged(); }
        }

        /// <summary>The command ID at a position.</summary>
        public int this[int index]
        {
            get { return Items[index]; }
            set { Items[index] = value; OnChanged(); }
        }

        public void InsertAt(int index, int count)
        {
            for (int i = 0; i < count; i++) Items.Insert(index, 0);
            OnChanged();
        }

        public void RemoveAt(int index, int count)
        {
            Items.RemoveRange(index, count);
            OnChanged();
        }

        internal void OnChanged() { if (Changed != null) Changed(this, EventArgs.Empty); }
    }
}
