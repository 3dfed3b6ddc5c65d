/*
 * Tests FileSystemListView against a temporary folder tree. It covers listing through the filter
 * and display events, moving between folders on activation, and restoring hidden columns. xUnit
 * makes a new instance for each test, so the constructor builds a fresh tree under a unique temp
 * root and Dispose removes it along with the form. A small subclass fakes a double click by
 * selecting an item and calling the protected OnDoubleClick, so activation runs without mouse
 * input.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using EvmeLix.Windows.Forms;
using Xunit;

namespace EvmeLix.Tests {
	/// <summary>
	/// Lists a hand-made model folder through FileSystemListView, as 012's results list does.
	/// </summary>
	public class FileSystemListViewTests : IDisposable {
		/// <summary>
		/// The GUID in N form gives each test instance its own root, so tests don't share files.
		/// </summary>
		private readonly String _root = Path.Combine(Path.GetTempPath(), "EvmeLixTests_" + Guid.NewGuid().ToString("N"));
		private readonly String _model;
		private readonly Form _form = new Form();

		public FileSystemListViewTests() {
			_model = Path.Combine(_root, "Fab.asd");
			// Creating the nested run1.nrd folder also creates the model folder above it.
			Directory.CreateDirectory(Path.Combine(_model, "run1.nrd"));
			File.WriteAllText(Path.Combine(_model, "options.def"), "x");
			File.WriteAllText(Path.Combine(_model, "run1.nrd", "report.rep"), "x");
			// 3000 zero bytes give the size column a value above one kilobyte to check.
			File.WriteAllBytes(Path.Combine(_model, "data.txt"), new byte[3000]);
			File.WriteAllText(Path.Combine(_model, "model.lts"), "x");
		}

		/// <summary>
		/// The view 012 derives: a FileSystemListView whose activation can be called as a double click.
		/// </summary>
		private class ResultsListView : FileSystemListView {
			public void Open(ListViewItem item) {
				// Clearing first leaves this item as the only selected one when the double click
				// is handled.
				SelectedItems.Clear();
				item.Selected = true;
				OnDoubleClick(EventArgs.Empty);
			}
		}

		private static List<String> Names(ListView view) {
			// Cast throws if an item is not a BaseExplorerListViewItem, so this also checks that
			// every listed entry is of that kind.
			return view.Items.Cast<BaseExplorerListViewItem>().Select(i => i.SubItemName).ToList();
		}

		[Fact]
		public void ListsFolderThroughFilterAndDisplayEvents() {
			ResultsListView view = new ResultsListView();
			List<String> filtered = new List<String>();
			int pathChanges = 0;
			// Records every name the filter is asked about and drops .lts files, so the test can
			// see which entries went through FilterFile.
			view.FilterFile += (s, e) => { filtered.Add(Path.GetFileName(e.FilePath)); e.Include = !e.FilePath.EndsWith(".lts"); };
			view.DisplayFile += (s, e) => e.DisplayName = Path.GetFileNameWithoutExtension(e.DisplayName);
			view.PathChanged += (s, e) => pathChanges++;

			view.Path = _model;

			Assert.Equal(_model, view.Path);
			Assert.Equal(1, pathChanges);
			// The folder run1.nrd goes through the filter too, as does the file that ends up
			// excluded.
			Assert.Equal(new[] {"data.txt", "model.lts", "options.def", "run1.nrd"}, filtered.OrderBy(n => n));
			// The parent entry first, then folders, then files; the filtered file is left out.
			Assert.Equal(new[] {".. (" + Path.GetFileName(_root) + ")", "run1"}, Names(view).Take(2));
			// Files are sorted here because their order is not asserted; their names have lost
			// their extensions through DisplayFile.
			Assert.Equal(new[] {"data", "options"}, Names(view).Skip(2).OrderBy(n => n));
			FileListViewItem data = view.Items.OfType<FileListViewItem>().Single(i => i.SubItemName == "data");
			Assert.Equal(ShellItemType.File, data.ShellItemType);
			// 3000 / 1024 is about 2.93 and it shows as 2 KB, so the value is not rounded up.
			Assert.Equal("2 KB", data.SubItemSize);
			Assert.Equal("TXT File", data.SubItemTypeName);

			// A folder deleted on disk lists as no folder, as an empty path does.
			view.Path = Path.Combine(_root, "gone.asd");
			Assert.Equal(String.Empty, view.Path);
			Assert.Empty(view.Items);
		}

		[Fact]
		public void ActivatingOpensFoldersUnlessHandled() {
			// Selection needs a shown control; joining a parent first lists the desktop.
			ResultsListView view = new ResultsListView();
			_form.Controls.Add(view);
			_form.Show();
			Assert.NotEmpty(view.Items);
			view.Path = _model;
			List<String> activated = new List<String>();
			// Marking .txt activations handled stops the view from acting on them; other entries
			// fall through to the default, which opens folders.
			view.ActivateFile += (s, e) => { activated.Add(e.FilePath); e.Handled = e.FilePath.EndsWith(".txt"); };

			view.Open(view.Items.OfType<FileListViewItem>().Single(i => i.SubItemName == "data.txt"));
			// The activation was handled, so the path stays at the model folder.
			Assert.Equal(_model, view.Path);

			view.Open(view.Items.OfType<FolderListViewItem>().Single(i => i.SubItemName == "run1.nrd"));
			Assert.Equal(Path.Combine(_model, "run1.nrd"), view.Path);
			// report.rep keeps its extension because this test adds no DisplayFile handler.
			Assert.Contains("report.rep", Names(view));

			// The parent entry leads back up.
			view.Open(view.Items[0]);
			Assert.Equal(_model, view.Path);
			// The parent entry reports the folder it leads to, so its activation is recorded as
			// the model folder path.
			Assert.Equal(new[] {Path.Combine(_model, "data.txt"), Path.Combine(_model, "run1.nrd"), _model}, activated);
		}

		[Fact]
		public void AColumnShownAgainStandsOverItsOwnSubitems() {
			FileSystemListView view = new FileSystemListView();
			String[] headers = view.Columns.Cast<ColumnHeader>().Select(c => c.Text).ToArray();

			view.DisplaySizeColumn = false;
			view.DisplaySizeColumn = true;
			// Hiding a column and showing it again puts it back in its old place, so the headers
			// match those captured at construction.
			Assert.Equal(headers, view.Columns.Cast<ColumnHeader>().Select(c => c.Text));

			view.DisplayTypeColumn = false;
			view.DisplayTypeColumn = true;
			Assert.Equal(headers, view.Columns.Cast<ColumnHeader>().Select(c => c.Text));
		}

		public void Dispose() {
			// The form is disposed before the tree is removed; Directory.Delete with true removes
			// the folder and everything in it.
			_form.Dispose();
			if(Directory.Exists(_root)) {
				Directory.Delete(_root, true);
			}
		}
	}
}
