/*
 * Add-in classes whose overrides record each call the add-in framework makes on them, in public
 * fields and lists that tests read and preset. Entry keeps its state in static fields, so that
 * state is shared by every instance and lasts across loads until a test resets it. The other
 * classes keep per-instance counters and logs, or thin public wrappers that expose protected base
 * members.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using ESRI.ArcGIS.Desktop.AddIns;

// The classes an add-in author would write; this test assembly is the add-in assembly.
namespace TestAddIn
{
	[StartupObject]
	public class Entry : AddInEntryPoint
	{
		/// <summary>
		/// Initialize returns this value, so a test sets it to false to make the entry point refuse
		/// its load.
		/// </summary>
		public static bool Accept = true;
		/// <summary>
		/// Collects the hook of every Initialize call, in call order, across all Entry instances.
		/// </summary>
		public static List<object> Hooks = new List<object>();
		public static int Shutdowns;

		protected internal override bool Initialize(object hook) { Hooks.Add(hook); return Accept; }
		protected internal override void Shutdown() { Shutdowns++; }
	}

	public class TheButton : ESRI.ArcGIS.Desktop.AddIns.Button
	{
		public bool NextEnabled = true, NextChecked;
		public int Updates, Clicks;
		public object TheHook => Hook;

		/// <summary>
		/// A test presets NextEnabled and NextChecked, then triggers an update; Updates counts how
		/// many updates ran.
		/// </summary>
		protected override void OnUpdate() { Updates++; Enabled = NextEnabled; Checked = NextChecked; }
		protected internal override void OnClick() { Clicks++; }
	}

	public class TheTool : Tool
	{
		public List<string> Log = new List<string>();
		/// <summary>
		/// Exposes the protected CursorHandle so a test can set it and check what the host reads.
		/// </summary>
		public void SetCursor(IntPtr handle) { CursorHandle = handle; }

		/// <summary>
		/// A left press at 10,20 with Shift held logs "down Left True False 10,20".
		/// </summary>
		protected override void OnMouseDown(MouseEventArgs a) { Log.Add($"down {a.Button} {a.Shift} {a.Control} {a.X},{a.Y}"); }
		protected override void OnMouseMove(MouseEventArgs a) { Log.Add($"move {a.Button}"); }
		protected override void OnMouseUp(MouseEventArgs a) { Log.Add($"up {a.Button}"); }
		protected override void OnKeyDown(KeyEventArgs a) { Log.Add($"keydown {a.KeyCode} {a.Control} {a.Alt}"); }
		protected override void OnKeyUp(KeyEventArgs a) { Log.Add($"keyup {a.KeyCode}"); }
	}

	public class TheComboBox : ESRI.ArcGIS.Desktop.AddIns.ComboBox
	{
		public object TheHook => Hook;
		/// <summary>
		/// Add returns a cookie; RemoveItem, SelectItem and TagOf take that cookie to find the
		/// item.
		/// </summary>
		public int AddItem(string s, object tag) => Add(s, tag);
		public void RemoveItem(int cookie) => Remove(cookie);
		public void ClearItems() => Clear();
		public void SelectItem(int cookie) => Select(cookie);
		public string TheValue { get => Value; set => Value = value; }
		public int TheSelected => Selected;
		public int Count => items.Count;
		public object TagOf(int cookie) => GetItem(cookie).Tag;
	}

	public class TheMultiItem : MultiItem
	{
		public List<string> Clicked = new List<string>();

		/// <summary>
		/// Each popup adds two items; only Two is checked, and only Two has its own handler, which
		/// sets e.Handled.
		/// </summary>
		protected override void OnPopup(ItemCollection items)
		{
			items.Add(new Item { Caption = "One" });
			Item two = new Item { Caption = "Two", Checked = true };
			two.OnClick += (s, e) => e.Handled = true;
			items.Add(two);
		}
		/// <summary>
		/// Records the caption of each item passed to OnClick, in order.
		/// </summary>
		protected override void OnClick(Item item) { Clicked.Add(item.Caption); }
	}

	public class TheExtension : Extension
	{
		public bool Started, Stopped;
		public object TheHook => Hook;

		protected internal override void OnStartup() { Started = true; }
		protected internal override void OnShutdown() { Stopped = true; }
	}

	// Finds the add-in's extension through its id, as the example host registers it.
	public class FindExtensionButton : ESRI.ArcGIS.Desktop.AddIns.Button
	{
		protected internal override void OnClick()
		{
			// The lookup key is the extension type's full name; when nothing is found, the message
			// says "nothing" and does not read Started.
			TheExtension ext = AddIn.FromID<TheExtension>(typeof(TheExtension).FullName);
			Console.WriteLine("{0}: FromID found {1}", GetType().FullName, ext == null ? "nothing" : ext + ", started " + ext.Started);
		}
	}

	public class TheWindow : DockableWindow
	{
		/// <summary>
		/// Returns a fixed handle, so a test can compare it with the handle the host receives.
		/// </summary>
		protected override IntPtr OnCreateChild() => new IntPtr(0x1234);
	}
}
