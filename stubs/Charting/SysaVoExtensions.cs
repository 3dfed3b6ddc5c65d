// Stand-in for the charting library (SysaVo.ChartFX.Extensions and the command-bar contracts of
// SysaVo.ChartFX.Base): what a chart extension implements and what the chart offers it. Written
// from the extensions' callers; the chart in SysaVoChart.cs hosts extensions through these.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;
using SysaVo.ChartFX.Base;
using ToolBar = SysaVo.ChartFX.Base.ToolBar;

namespace SysaVo.ChartFX.Extensions
{
    public class ExtensionInfo
    {
        public string Name;
        public int Version;
    }

    [Flags]
    public enum ContainerXFlags { None = 0, DisallowNativeDialog = 1 }

    public enum SpecialCommand { System }

    /// <summary>The chart as an extension sees it.</summary>
    public interface IContainerX
    {
        Control Window { get; }
        CommandBar Commands { get; }
        ContainerXFlags Flags { get; }
        void AddBar(ToolBar bar, bool first);
        int GetSpecialCommand(SpecialCommand command);
        Color[] GetPaletteColors();
        /// <summary>Follows (navigate) or only shows (track) a link; a null url ends the tracking.</summary>
        void NavigateToUrl(string url, string window, bool navigate);
        void Invalidate(Rectangle rect);
    }

    public interface IExtensionX
    {
        string AssemblyName { get; set; }
        ExtensionInfo ExtensionInfo { get; }
        /// <summary>Attaches to a chart (null detaches).</summary>
        bool Attach(IContainerX container);
    }

    /// <summary>Paint passes: background, before the chart's data, after it, and layout.</summary>
    public interface IPaintX
    {
        bool PaintBackground(IGraphicsEx graphicsEx, Rectangle clipRect, bool clipValid, int pieceNum, int yItem);
        bool PaintBefore(IGraphicsEx graphicsEx, Rectangle clipRect, bool clipValid, int pieceNum, int yItem);
        bool PaintAfter(IGraphicsEx graphicsEx, Rectangle clipRect, bool clipValid, int pieceNum, int yItem);
        bool PaintRecalc(IGraphicsEx graphicsEx, Rectangle clipRect, bool clipValid);
    }

    /// <summary>Mouse events; true means handled, and the chart then leaves the event alone.</summary>
    public interface IMouseX
    {
        bool MouseDown(MouseEventArgs e);
        bool MouseUp(MouseEventArgs e);
        bool MouseMove(MouseEventArgs e);
    }

    public interface IKeyboardX
    {
        bool KeyDown(KeyEventArgs e);
        bool KeyUp(KeyEventArgs e);
        bool SetFocus(bool set);
    }
}

namespace SysaVo.ChartFX.Base
{
    [Flags]
    public enum CommandState { None = 0, Visible = 1, PopupList = 2 }

    public enum CommandEventNotify { Click }

    [Flags]
    public enum CommandMenuFlags { None = 0 }

    public enum BarEvent { Dirty }

    public delegate void CommandEventHandler(object sender, CommandsEventArgs e);
    public delegate void DrawItemCmdEventHandler(object sender, DrawItemCmdEventArgs e);
    public delegate void MeasureItemCmdEventHandler(object sender, MeasureItemCmdEventArgs e);

    public class CommandsEventArgs : EventArgs
    {
        public CommandsEventArgs(CommandEventNotify notify, int id, int subIndex)
        {
            nNotify = notify;
            nID = id;
            nSubIndex = subIndex;
        }

        public readonly CommandEventNotify nNotify;
        public readonly int nID;
        /// <summary>The entry chosen from the command's list, or -1.</summary>
        public readonly int nSubIndex;
    }

    public class DrawItemCmdEventArgs : EventArgs
    {
        public DrawItemCmdEventArgs(Graphics graphics, int index, int subIndex, Rectangle bounds, CommandState state)
        {
            Graphics = graphics;
            Index = index;
            SubIndex = subIndex;
            Bounds = bounds;
            State = state;
        }

        public Graphics Graphics { get; private set; }
        public int Index { get; private set; }
        /// <summary>-1 for the button face, else the list entry.</summary>
        public int SubIndex { get; private set; }
        public Rectangle Bounds { get; private set; }
        public CommandState State { get; private set; }
    }

    public class MeasureItemCmdEventArgs : EventArgs
    {
        public MeasureItemCmdEventArgs(int index, int itemWidth)
        {
            Index = index;
            ItemWidth = itemWidth;
        }

        public int Index { get; private set; }
        public int ItemWidth { get; set; }
    }

    /// <summary>The selectable entries of a list command (a colour or line list).</summary>
    public class CommandList
    {
        public int Count { get; set; }
        public int Selected { get; set; }
    }

    public interface ICommand
    {
        CommandState State { get; set; }
        CommandList List { get; }
    }

    public interface ICommandBar
    {
        bool IgnoreDirty { get; set; }
        /// <summary>Creates the commands first..last from a resource set: "&lt;id&gt;" holds the text, "&lt;id&gt;.List" a list length, "&lt;id&gt;.Group" a radio group, "&lt;id&gt;.SubCommands" a comma list of IDs.</summary>
        void Init(ResourceSet resources, int pictureSize, int first, int last, int reserved);
        bool DelayedInit(bool force);
        int GetNextReservedID();
        void OnCommandChange(object sender, int id, int subIndex, int a, int b);
        /// <summary>Shows the sub-commands of the command at offset menu from the first ID as a context menu.</summary>
        void ShowCommandMenu(object owner, int menu, Control window, Point pt, object data, CommandMenuFlags flags, object extra);
    }

    public interface IToolBar
    {
        void Init(int[] items);
    }

    public interface IBarClient
    {
        void BarEvent(BarEvent barEvent, object data);
    }

    public partial class CommandBar : ICommandBar
    {
        int first, next = 30000;
        bool delayedDone;

        public event CommandEventHandler CommandEvent;
        public event DrawItemCmdEventHandler DrawItem;
        public event MeasureItemCmdEventHandler MeasureItem;

        bool ICommandBar.IgnoreDirty { get; set; }

        void ICommandBar.Init(ResourceSet resources, int pictureSize, int first, int last, int reserved)
        {
            this.first = first;
            next = reserved;
            for (int id = first; id < last; id++)
            {
                string text = resources == null ? null : resources.GetString(id.ToString());
                if (text == null) continue;
                var cmd = AddCommand(id);
                cmd.Text = text;
                string list = resources.GetString(id + ".List");
                if (list != null) ((ICommand)cmd).List.Count = int.Parse(list);
                string group = resources.GetString(id + ".Group");
                if (group != null) cmd.RadioGroup = int.Parse(group);
                string subs = resources.GetString(id + ".SubCommands");
                if (subs != null) foreach (var s in subs.Split(',')) cmd.SubCommandID.Items.Add(int.Parse(s));
            }
        }

        bool ICommandBar.DelayedInit(bool force)
        {
            bool changed = !delayedDone || force;
            delayedDone = true;
            return changed;
        }

        int ICommandBar.GetNextReservedID()
        {
            while (Contains(next)) next++;
            return next++;
        }

        void ICommandBar.OnCommandChange(object sender, int id, int subIndex, int a, int b) { OnChanged(); }

        void ICommandBar.ShowCommandMenu(object owner, int menu, Control window, Point pt, object data, CommandMenuFlags flags, object extra)
        {
            var strip = new ContextMenuStrip();
            foreach (int id in this[first + menu].SubCommandID.Items) strip.Items.Add(CommandItems.Make(this, id, true, null));
            strip.Show(window, pt);
        }

        /// <summary>Runs a click on a command (entry subIndex of its list, or -1) through CommandEvent.</summary>
        internal void RaiseCommand(int id, int subIndex)
        {
            if (subIndex >= 0) ((ICommand)this[id]).List.Selected = subIndex;
            if (CommandEvent != null) CommandEvent(this, new CommandsEventArgs(CommandEventNotify.Click, id, subIndex));
        }

        internal void OnDrawItem(DrawItemCmdEventArgs e) { if (DrawItem != null) DrawItem(this, e); }

        internal int OnMeasureItem(int id, int width)
        {
            var e = new MeasureItemCmdEventArgs(id, width);
            if (MeasureItem != null) MeasureItem(this, e);
            return e.ItemWidth;
        }
    }

    public partial class ToolBar : IToolBar, IBarClient
    {
        void IToolBar.Init(int[] items)
        {
            Items.Clear();
            Items.AddRange(items);
            OnChanged();
        }

        void IBarClient.BarEvent(BarEvent barEvent, object data) { OnChanged(); }
    }

    /// <summary>Builds the ToolStrip items of commands: text, picture, check, list entries (owner-drawn through DrawItem) and sub-menus.</summary>
    internal static class CommandItems
    {
        public static ToolStripItem Make(CommandBar bar, int id, bool menu, Action<int, int> run)
        {
            if (id <= 0) return new ToolStripSeparator();
            if (run == null) run = bar.RaiseCommand;
            var cmd = bar[id];
            var image = bar.GetPicture(cmd.Picture);
            var list = ((ICommand)cmd).List;
            ToolStripItem item;
            if (cmd.SubCommandID.Count > 0 || list.Count > 0)
            {
                var drop = menu ? (ToolStripDropDownItem)new ToolStripMenuItem(cmd.Text) : new ToolStripDropDownButton(cmd.Text);
                foreach (int sub in cmd.SubCommandID.Items) drop.DropDownItems.Add(Make(bar, sub, true, run));
                int width = bar.OnMeasureItem(id, 24);
                for (int i = 0; i < list.Count; i++)
                {
                    int index = i;
                    var entry = new ToolStripMenuItem(" ") { AutoSize = false, Width = width + 24, Height = 18, Checked = i == list.Selected };
                    entry.Paint += (s, e) => bar.OnDrawItem(new DrawItemCmdEventArgs(e.Graphics, id, index, new Rectangle(22, 1, width, 16), CommandState.None));
                    entry.Click += delegate { run(id, index); };
                    drop.DropDownItems.Add(entry);
                }
                item = drop;
            }
            else if (menu) item = new ToolStripMenuItem(cmd.Text) { Checked = cmd.Checked };
            else item = new ToolStripButton(cmd.Text) { Checked = cmd.Checked };
            item.Image = image;
            item.Enabled = cmd.Enabled;
            if (!menu && image != null && (cmd.Style & CommandStyle.ShowText) == 0) item.DisplayStyle = ToolStripItemDisplayStyle.Image;
            if (cmd.SubCommandID.Count == 0 && list.Count == 0) item.Click += delegate { run(id, -1); };
            return item;
        }
    }
}

namespace SysaVo.ChartFX
{
    public partial class Command : ICommand
    {
        CommandState state = CommandState.Visible;
        readonly CommandList list = new CommandList { Selected = -1 };

        CommandState ICommand.State { get { return state; } set { state = value; } }
        CommandList ICommand.List { get { return list; } }
    }
}
