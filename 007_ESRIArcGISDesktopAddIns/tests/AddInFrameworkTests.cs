/*
 * Tests the add-in framework by acting as its host. They load classes from the TestAddIn assembly,
 * drive them through the internal calls the host makes, and check the results. Parallel runs are
 * disabled because tests share static state: the marshaller that Startup installs, the entry-point
 * manager, the hook stack and Entry's counters. Each test therefore resets Entry in the
 * constructor and runs Cleanup in Dispose.
 */
using System;
using System.CodeDom.Compiler;
using System.IO;
using System.IO.Compression;
using System.Reflection;
using System.Reflection.Emit;
using System.Windows.Forms;
using ESRI.ArcGIS.Desktop.AddIns;
using ESRI.ArcGIS.Framework;
using Microsoft.CSharp;
using TestAddIn;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

// Each test does the host's part: Startup, loading through RefImplType with the application as the
// hook, the calls the host forwards, and Cleanup.
public class AddInFrameworkTests : IDisposable
{
	/// <summary>
	/// xUnit creates a new class instance for each test, so each test gets its own application
	/// object.
	/// </summary>
	readonly IApplication _app = new HostApplication();

	public AddInFrameworkTests()
	{
		unsafe { Utilities.Startup(null); }
		// Entry's static state survives between tests, so it is reset here: it accepts, has
		// recorded no hooks and has counted no shutdowns.
		Entry.Accept = true;
		Entry.Hooks.Clear();
		Entry.Shutdowns = 0;
	}

	public void Dispose() => Utilities.Cleanup();

	/// <summary>
	/// Builds the reference the host would read: T's assembly file and its full type name.
	/// </summary>
	static RefImplType Ref<T>() => new RefImplType(typeof(T).Assembly.Location, typeof(T).FullName);

	/// <summary>
	/// T is the concrete test class and TBase the framework base that Load expects. A null hook,
	/// even an explicit one, becomes the application.
	/// </summary>
	T Load<T, TBase>(object hook = null) => (T)(object)Ref<T>().Load<TBase>(hook ?? _app);

	[Fact]
	public void LoadInitializesTheEntryPointOnceAndCleanupShutsItDown()
	{
		RefImplType r = Ref<TheButton>();
		Assert.False(r.IsLoadAttempted);
		TheButton button = (TheButton)r.Load<ESRI.ArcGIS.Desktop.AddIns.Button>(_app);
		Assert.True(r.IsLoadAttempted);
		Assert.Same(_app, button.TheHook);
		// Entry was initialized exactly once, with the application as its hook.
		Assert.Equal(new object[] { _app }, Entry.Hooks);

		Utilities.Cleanup();
		Assert.Equal(1, Entry.Shutdowns);
		// The shutdown count stays 1, so a second Cleanup does not shut the entry point down
		// again.
		Utilities.Cleanup();
		Assert.Equal(1, Entry.Shutdowns);
	}

	[Fact]
	public void EntryPointThatDeclinesIsNotAskedAgainUntilCleanup()
	{
		Entry.Accept = false;
		Assembly addIn = typeof(Entry).Assembly;
		Assert.False(AddInEntryPointManager.LoadEntryPoint(addIn, _app));
		Assert.False(AddInEntryPointManager.LoadEntryPoint(addIn, _app));
		// Both calls return false, yet Entry recorded only one hook, so the second call never
		// reached the entry point.
		Assert.Single(Entry.Hooks);

		AddInEntryPointManager.Cleanup();
		Entry.Accept = true;
		// After the manager's Cleanup, the same assembly is asked again and now accepts. Shutdowns
		// stays 0, so that Cleanup did not shut down the entry point that had declined.
		Assert.True(AddInEntryPointManager.LoadEntryPoint(addIn, _app));
		Assert.Equal(0, Entry.Shutdowns);
	}

	[Fact]
	public void LoadOfAClassOfTheWrongKindFailsAndCountsAsAttempted()
	{
		RefImplType r = Ref<TheTool>();
		// TheTool is not a Button, so Load throws TypeLoadException. The attempt is still
		// recorded, and the hook stack is left empty.
		Assert.Throws<TypeLoadException>(() => r.Load<ESRI.ArcGIS.Desktop.AddIns.Button>(_app));
		Assert.True(r.IsLoadAttempted);
		Assert.Equal(0, AddInEntryPointManager.AddInHookStack.Count);
	}

	[Fact]
	public void ButtonUpdatesBeforeEachStateReadAndClicks()
	{
		TheButton button = Load<TheButton, ESRI.ArcGIS.Desktop.AddIns.Button>();
		button.NextEnabled = false;
		Assert.False(button.InternalGetEnabled());
		button.NextChecked = true;
		Assert.True(button.InternalGetChecked());
		// Each state read runs the button's update first, so each Next value shows in the next
		// read; the two reads give Updates 2.
		Assert.Equal(2, button.Updates);

		button.OnClick();
		Assert.Equal(1, button.Clicks);
	}

	[Fact]
	public void ToolGetsMouseAndKeysTranslatedAndReportsItsCursor()
	{
		TheTool tool = Load<TheTool, Tool>();
		// The arguments are event kind (0 down, 1 move, 2 up), buttons, shift flags, x and y.
		// Buttons 5 is Left|Middle and 2 is Right; shift 3 is Shift|Control and 6 is Control|Alt.
		tool.InternalMouseEvent(0, 1, 3, 10, 20);
		tool.InternalMouseEvent(1, 5, 0, 11, 21);
		tool.InternalMouseEvent(2, 2, 0, 11, 21);
		tool.InternalKeyEvent(true, (int)Keys.A, 6);
		tool.InternalKeyEvent(false, (int)Keys.A, 0);
		Assert.Equal(new[] { "down Left True True 10,20", "move Left, Middle", "up Right", "keydown A True True", "keyup A" }, tool.Log);

		int cursor = 0;
		// InternalGetCustomCursor returns false until SetCursor is called. After SetCursor it
		// returns true and writes the handle into cursor as an int, here 77.
		Assert.False(tool.InternalGetCustomCursor(ref cursor));
		tool.SetCursor(new IntPtr(77));
		Assert.True(tool.InternalGetCustomCursor(ref cursor));
		Assert.Equal(77, cursor);
	}

	[Fact]
	public void TranslationKeepsEachBitAndTreatsOtherValuesAsNone()
	{
		// Mouse bits are 1 Left, 2 Right and 4 Middle; key bits are 1 Shift, 2 Control and 4 Alt.
		// A value with any other bit, such as 9 (8|1) or 8, gives None rather than a partial
		// match.
		Assert.Equal(MouseButtons.Left | MouseButtons.Right | MouseButtons.Middle, WinFormUtil.TranslateMouseEvent(7));
		Assert.Equal(MouseButtons.Right | MouseButtons.Middle, WinFormUtil.TranslateMouseEvent(6));
		Assert.Equal(MouseButtons.None, WinFormUtil.TranslateMouseEvent(9));
		Assert.Equal(Keys.Shift | Keys.Alt, WinFormUtil.TranslateShiftKey(5));
		Assert.Equal(Keys.Shift | Keys.Control | Keys.Alt, WinFormUtil.TranslateShiftKey(7));
		Assert.Equal(Keys.None, WinFormUtil.TranslateShiftKey(8));
	}

	// The host's list behind a combo box: it hands out cookies and keeps the selection.
	class HostList : IComboBoxHook
	{
		public System.Collections.Generic.Dictionary<int, string> Items = new System.Collections.Generic.Dictionary<int, string>();
		int _next;
		public object Hook { get; set; }
		/// <summary>
		/// Cookies start at 1 and are never reused, so 0 is free to mean no selection.
		/// </summary>
		public int Add(string str) { Items.Add(++_next, str); return _next; }
		public void Remove(int cookie) { Items.Remove(cookie); if (Selected == cookie) Selected = 0; }
		public void Clear() { Items.Clear(); Selected = 0; }
		/// <summary>
		/// A cookie not in Items makes Select throw KeyNotFoundException.
		/// </summary>
		public void Select(int cookie) { Selected = cookie; Value = Items[cookie]; }
		public string Value { get; set; }
		public int Selected { get; private set; }
	}

	[Fact]
	public void ComboBoxListOperationsGoThroughTheHostList()
	{
		HostList list = new HostList { Hook = _app };
		TheComboBox combo = Load<TheComboBox, ESRI.ArcGIS.Desktop.AddIns.ComboBox>(list);
		// The combo box is hooked to the list, and TheHook reaches the application through the
		// list's Hook property.
		Assert.Same(_app, combo.TheHook);

		int one = combo.AddItem("one", "tag1");
		int two = combo.AddItem("two", null);
		combo.SelectItem(two);
		Assert.Equal(two, combo.TheSelected);
		Assert.Equal("two", combo.TheValue);
		// The host list stores only the caption. The tag is read back through the combo box.
		Assert.Equal("tag1", combo.TagOf(one));

		combo.RemoveItem(one);
		// RemoveItem reaches the host list, and the combo box's Count follows it.
		Assert.Equal(new[] { two }, list.Items.Keys);
		Assert.Equal(1, combo.Count);
		combo.TheValue = "typed";
		// Setting the value writes through to the host list.
		Assert.Equal("typed", list.Value);
		combo.ClearItems();
		Assert.Empty(list.Items);
		Assert.Equal(0, combo.Count);
	}

	[Fact]
	public void MultiItemPopsUpItsItemsAndPassesUnhandledClicks()
	{
		TheMultiItem multi = Load<TheMultiItem, MultiItem>();
		// InternalOnPopup returns the item count, here 2. Index 1 is the second item, 'Two', which
		// is checked.
		Assert.Equal(2, multi.InternalOnPopup());
		Assert.Equal("Two", multi.InternalGetItemCaption(1));
		Assert.True(multi.InternalGetItemChecked(1));

		multi.InternalOnItemClick(0);
		multi.InternalOnItemClick(1);
		// After clicks on items 0 and 1, Clicked lists only 'One'.
		Assert.Equal(new[] { "One" }, multi.Clicked);
	}

	[Fact]
	public void ExtensionStartsKeepsItsStateAndShutsDown()
	{
		// Load turns the explicit null into the application, and SetHook then sets the hook again,
		// as the host would.
		TheExtension ext = Load<TheExtension, Extension>(null);
		ext.SetHook(_app);
		ext.OnStartup();
		Assert.True(ext.Started);
		Assert.Same(_app, ext.TheHook);

		// A freshly loaded extension reports Enabled. OnSetState returns true, and the new state
		// reads back.
		Assert.Equal(ExtensionState.Enabled, ext.OnGetState());
		Assert.True(ext.OnSetState(ExtensionState.Disabled));
		Assert.Equal(ExtensionState.Disabled, ext.OnGetState());
		ext.OnShutdown();
		Assert.True(ext.Stopped);
	}

	[Fact]
	public void DockableWindowHandsOverItsChildWindow()
	{
		Assert.Equal(0x1234, Load<TheWindow, DockableWindow>().InternalGetChildWnd());
	}

	[Fact]
	public void FromIDAndFromNativeFindTheItemThroughItsDispatch()
	{
		TheExtension ext = Load<TheExtension, Extension>();
		// Registers the dispatch under the item's ID, as the host does when it loads an item.
		AddInDispatch dispatch = new AddInDispatch(ext);
		((AddInMarshaller)AddIn._sNativeAddinMarshaller).Register("Test_Extension", dispatch);

		Assert.Same(ext, AddIn.FromID<TheExtension>("Test_Extension"));
		Assert.Same(ext, AddIn.FromNative<Extension>(dispatch));
		// A wrong type or an unknown ID gives null, not an exception.
		Assert.Null(AddIn.FromID<TheButton>("Test_Extension"));
		Assert.Null(AddIn.FromID<TheExtension>("Other"));

		Utilities.Cleanup();
		// After Cleanup, the same ID no longer resolves.
		Assert.Null(AddIn.FromID<TheExtension>("Test_Extension"));
	}

	// Compiles an empty library to a file without loading it.
	static string SaveAssembly(string folder, string name)
	{
		string path = Path.Combine(folder, name + ".dll");
		new CSharpCodeProvider().CompileAssemblyFromSource(new CompilerParameters { OutputAssembly = path }, "class C { }");
		return path;
	}

	[Fact]
	public void LoadedAddInAssemblyAndAFileBesideALoadedAddInResolveByName()
	{
		AssemblyName name = new AssemblyName("AddInOnlyLoadedHere");
		AppDomain.CurrentDomain.DefineDynamicAssembly(name, AssemblyBuilderAccess.Run);
		// A run-only dynamic assembly is loaded in the domain, yet Assembly.Load by name fails for
		// it. The same happens for a file lying beside an add-in loaded from disk.
		Assert.Throws<FileNotFoundException>(() => Assembly.Load(name.FullName));
		string folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName;
		string beside = SaveAssembly(folder, "OnlyBesideTheAddIn");
		AddInEntryPointManager.LoadEntryPoint(Assembly.LoadFrom(SaveAssembly(folder, "AddInInItsFolder")), _app);
		Assert.Throws<FileNotFoundException>(() => Assembly.Load("OnlyBesideTheAddIn"));

		// With the resolver wired, both names resolve: the dynamic assembly from those already
		// loaded, and the file from the folder of a loaded add-in.
		ResolveAssemblyHelper.WireAssemblyResolve(true);
		try
		{
			Assert.Equal("AddInOnlyLoadedHere", Assembly.Load(name.FullName).GetName().Name);
			Assert.Equal(beside, Assembly.Load("OnlyBesideTheAddIn").Location);
		}
		finally
		{
			// Unwired in finally so the handler does not carry into later tests.
			ResolveAssemblyHelper.WireAssemblyResolve(false);
		}
	}

	static string AddInFile(bool signed)
	{
		// Writes a .esriaddin package, a zip holding config.esriaddinx with one button, one tool
		// and one extension.
		string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".esriaddin");
		using (ZipArchive zip = ZipFile.Open(path, ZipArchiveMode.Create))
		{
			using (StreamWriter w = new StreamWriter(zip.CreateEntry("config.esriaddinx").Open()))
				w.Write("<ESRI.Configuration xmlns='http://schemas.esri.com/Desktop/AddIns'><Name>Map tools</Name>"
					+ "<AddInID>{1}</AddInID><Version>1.2</Version><Author>A</Author>"
					+ "<AddIn language='CLR4.0' library='T.dll'><ArcMap><Commands><Button id='T_B' /><Tool id='T_T' /></Commands>"
					+ "<Extensions><Extension id='T_E' /></Extensions></ArcMap></AddIn></ESRI.Configuration>");
			// The signature entry is left empty, so there is nothing that could verify.
			if (signed)
				zip.CreateEntry("package/services/digital-signature/xml-signature/1.psdsxs");
		}
		return path;
	}

	[Fact]
	public void AddInItemReadsItsFileAndTrustsNoSignatureItCannotVerify()
	{
		AddInItem item = new AddInItem(AddInFile(true), "en", true);
		Assert.Equal("Map tools", item.Text);
		Assert.Equal("{1}", item.GetID());
		Assert.Equal("CLR4.0", item.GetLanguage());
		Assert.Equal(new[] { "T_B", "T_T" }, item.GetCommands());
		Assert.Equal(new[] { "T_E" }, item.GetExtensins());
		// An unverifiable signature gives Invalid, while a package with no signature gives None.
		Assert.Equal(Authentication.Invalid, item.GetAuthentication());

		Assert.Equal(Authentication.None, new AddInItem(AddInFile(false), "en", true).GetAuthentication());
	}
}
