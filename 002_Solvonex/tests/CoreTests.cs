/*
 * Tests the control framework through Gadget, a small ControlBase with one Part sub-object and a
 * PartCollection, whose overrides write each property change, paint rectangle, left press and
 * manual-size fix-up into public lists that the tests then read. Gadget validates its licence,
 * then calls DoCreate, which builds the parts through CreateObjects and sets their values in
 * SetDefaults. The 2-pixel border set there gives the offsets checked by the paint, mouse and
 * auto-size tests. The last test runs each declared finalizer of the instrumentation controls
 * while the control is on a shown form.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using Xunit;

using Solvonex.Classes;
using Solvonex.Licensing;
using Solvonex.Types;

namespace Solvonex.Tests
{
	/// <summary>
	/// The control framework, drawing path and licence provider, through small controls built on
	/// them the way the library's controls are.
	/// </summary>
	public class CoreTests
	{
		#region Test types

		/// <summary>A sub-object with one own property, like the library's pointers and scales.</summary>
		public class Part : SubClassBase
		{
			private int m_Size;

			public Part() { DoCreate(); }

			/// <summary>
			/// The private ShouldSerialize&lt;Name&gt; method is the pattern that component
			/// serialization looks for by name; it passes the question to the framework.
			/// </summary>
			private bool ShouldSerializeSize() { return PropertyShouldSerialize("Size"); }

			public int Size
			{
				get { return m_Size; }
				set
				{
					// This comes before the equality check, so it runs on every assignment,
					// including one that leaves the value unchanged.
					PropertyUpdateDefault("Size", value);
					// Only a real change calls DoPropertyChange, so assigning an equal value adds
					// nothing to Gadget.Changes.
					if (m_Size != value) { m_Size = value; DoPropertyChange(this, "Size"); }
				}
			}
		}

		public class PartCollection : Solvonex.Classes.CollectionBase
		{
			public PartCollection(IControlBase owner) : base(owner) { }
			/// <summary>
			/// Adding through the inherited List raises ObjectAdded and shows in Gadget.Changes as
			/// "Parts.Items".
			/// </summary>
			public void Add(Part value) { List.Add(value); }
		}

		/// <summary>
		/// LicenseManager.Validate in the constructor looks up this attribute to find which
		/// provider to ask.
		/// </summary>
		[LicenseProvider(typeof(SolvonexLicenseProvider))]
		public class Gadget : ControlBase
		{
			private License m_License;
			private Part m_Part;
			private PartCollection m_Parts;
			private int m_Level;

			public List<string> Changes = new List<string>();
			public List<RectangleF> Painted = new List<RectangleF>();
			public List<Point> Pressed = new List<Point>();
			public Size Content = Size.Empty;
			public List<Size> Fixups = new List<Size>();

			public Gadget()
			{
				// Validation runs before DoCreate, so a refused licence throws LicenseException
				// before any sub-object is built.
				m_License = LicenseManager.Validate(typeof(Gadget), this);
				DoCreate();
			}

			protected override void Dispose(bool disposing)
			{
				// The field is set to null after disposal, so a second Dispose does not dispose
				// the licence again.
				if (m_License != null) { m_License.Dispose(); m_License = null; }
				base.Dispose(disposing);
			}

			/// <summary>
			/// AddSubClass ties Part to the control, which is how Part follows the control's
			/// colours and reports its changes. The collection takes the control as owner instead.
			/// </summary>
			protected override void CreateObjects()
			{
				m_Part = new Part();
				AddSubClass(m_Part);
				m_Parts = new PartCollection(this);
			}

			/// <summary>
			/// base.SetDefaults runs first, so these values override it. Level 3 and Size 5 become
			/// what a reset restores, and none of these assignments reach Changes.
			/// </summary>
			protected override void SetDefaults()
			{
				base.SetDefaults();
				Level = 3;
				Part.Size = 5;
				Border.Style = BorderStyleControl.RectangleStd;
				Border.ThicknessDesired = 2;
			}

			public Part Part { get { return m_Part; } }
			public PartCollection Parts { get { return m_Parts; } }

			public int Level
			{
				get { return m_Level; }
				set
				{
					PropertyUpdateDefault("Level", value);
					if (m_Level != value) { m_Level = value; DoPropertyChange(this, "Level"); }
				}
			}

			/// <summary>
			/// The tests call these directly.
			/// </summary>
			public bool LevelShouldSerialize() { return PropertyShouldSerialize("Level"); }
			public void LevelReset() { PropertyReset("Level"); }

			protected override void PropertyChangedHook(object sender, string propertyName)
			{
				// Any sender other than these three is named by its type. An item added to Parts
				// therefore shows as "Part.Size", the same as Gadget.Part does.
				Changes.Add((sender == this ? "this" : sender == Part ? "Part" : sender == Parts ? "Parts" : sender.GetType().Name) + "." + propertyName);
				base.PropertyChangedHook(sender, propertyName);
			}

			/// <summary>
			/// A returned size of 0 on a side keeps that side. Example: Content (50,0) plus 2 px of
			/// border on each side turns 40x30 into 54x30.
			/// </summary>
			protected override Size CalculateAutoSize(int innerWidth, int innerHeight) { return Content; }

			protected override void ManualSizeFixup(int innerWidth, int innerHeight)
			{
				// This receives the inner size. Example: 100x70 minus a 2 px border on each side
				// gives 96x66.
				Fixups.Add(new Size(innerWidth, innerHeight));
				base.ManualSizeFixup(innerWidth, innerHeight);
			}

			protected override void DoPaint(PaintArgs p)
			{
				// DrawRectangle is the inner area in paint coordinates, starting at (0,0).
				// Example: 40x30 with a 2 px border gives 36x26.
				Painted.Add(p.DrawRectangle);
				p.FillRectangle(p.Brush(Color.Red), p.DrawRectangle);
			}

			protected override void InternalOnMouseLeft(MouseEventArgs e)
			{
				Pressed.Add(new Point(e.X, e.Y));
				// The second point records MouseDownY, which is already in inner coordinates when
				// this runs.
				Pressed.Add(new Point(0, MouseDownY));
			}

			/// <summary>
			/// OnMouseDown is called directly, so the test needs no real input.
			/// </summary>
			public void PressAt(int x, int y) { OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0)); }
			public void ResizeTo(int w, int h) { Size = new Size(w, h); }
			/// <summary>
			/// DoAutoSize changes nothing while AutoSize is off.
			/// </summary>
			public void AutoSizeNow() { DoAutoSize(); }
		}

		#endregion

		[Fact]
		public void LicenceIsRefusedAtRunTimeAndGrantedInADesigner()
		{
			SolvonexLicenseProvider provider = new SolvonexLicenseProvider();

			// A plain LicenseContext is the run-time context.
			Assert.Equal(LicenseUsageMode.Runtime, new LicenseContext().UsageMode);
			// At run time the provider gives no licence.
			Assert.Null(provider.GetLicense(new LicenseContext(), typeof(Gadget), null, true));

			License granted = provider.GetLicense(new DesigntimeLicenseContext(), typeof(Gadget), null, true);
			Assert.NotNull(granted);
			granted.Dispose();

			// The test assembly runs in a design-time context, so Validate lets a control be made.
			using (Gadget g = new Gadget())
				Assert.NotNull(g.Part);
		}

		[Fact]
		public void ToolboxImagesAreFoundWhereTheAttributesLook()
		{
			// Every control names its image as ToolboxBitmap(typeof(ToolboxBitmaps.Access), "X.bmp").
			ToolboxBitmapAttribute a = new ToolboxBitmapAttribute(typeof(Solvonex.Instrumentation.ToolboxBitmaps.Access), "SevenSegmentAnalog.bmp");
			Image image = a.GetImage(typeof(Solvonex.Instrumentation.ToolboxBitmaps.Access));
			Assert.NotNull(image);
			// Toolbox images are 16x16.
			Assert.Equal(new Size(16, 16), image.Size);
		}

		[Fact]
		public void SubObjectFollowsOwnerColourUntilItsOwnIsSet()
		{
			using (Gadget g = new Gadget())
			{
				g.ForeColor = Color.Red;
				g.BackColor = Color.Navy;
				Assert.Equal(Color.Red, g.Part.ForeColor);
				Assert.Equal(Color.Navy, g.Part.BackColor);
				Assert.Equal(g.Font, g.Part.Font);
				// A Part with no colours of its own reports the owner's colours and has nothing to
				// serialize.
				Assert.False(g.Part.ShouldSerialize());

				g.Part.ForeColor = Color.Blue;
				// Once Part has its own colour, a change to the owner no longer reaches it.
				g.ForeColor = Color.Green;
				Assert.Equal(Color.Blue, g.Part.ForeColor);
				Assert.True(g.Part.ShouldSerialize());

				// Reset brings back the unset colour, which follows the owner again.
				g.Part.ResetToDefault();
				Assert.Equal(Color.Green, g.Part.ForeColor);
				Assert.False(g.Part.ShouldSerialize());
			}
		}

		[Fact]
		public void DefaultsAreRecordedWhileSettingDefaultsAndChangesReachTheHook()
		{
			using (Gadget g = new Gadget())
			{
				// Nothing assigned while creating or setting defaults reaches the hook.
				Assert.Empty(g.Changes);
				Assert.False(g.LevelShouldSerialize());
				Assert.False(g.Part.ShouldSerialize());

				g.Level = 7;
				g.Part.Size = 9;
				// Changes arrive in the order they were made, each labelled with its sender.
				Assert.Equal(new[] { "this.Level", "Part.Size" }, g.Changes.ToArray());
				Assert.True(g.LevelShouldSerialize());
				Assert.True(g.Part.ShouldSerialize());

				g.LevelReset();
				g.Part.ResetToDefault();
				// The values from SetDefaults come back.
				Assert.Equal(3, g.Level);
				Assert.Equal(5, g.Part.Size);
				Assert.False(g.Part.ShouldSerialize());
			}
		}

		[Fact]
		public void CollectionGivesItemsTheOwnerAndReportsChanges()
		{
			using (Gadget g = new Gadget())
			{
				List<object> added = new List<object>();
				g.Parts.ObjectAdded += delegate (object sender, ObjectEventArgs e) { added.Add(e.Object); };
				List<object> removed = new List<object>();
				g.Parts.ObjectRemoved += delegate (object sender, ObjectEventArgs e) { removed.Add(e.Object); };

				Part item = new Part();
				g.Parts.Add(item);
				g.ForeColor = Color.Yellow;
				item.Size = 2;
				g.Parts.Clear();

				Assert.Equal(new object[] { item }, added.ToArray());
				Assert.Equal(new object[] { item }, removed.ToArray());
				// Clear raises ObjectRemoved once for the item, and it is reported as a second
				// "Parts.Items".
				Assert.Equal(new[] { "Parts.Items", "this.ForeColor", "Part.Size", "Parts.Items" }, g.Changes.ToArray());
			}
		}

		[Fact]
		public void PaintAndMouseShareInnerCoordinates()
		{
			using (Form f = new Form())
			using (Gadget g = new Gadget())
			{
				g.BackColor = Color.White;
				g.Bounds = new Rectangle(0, 0, 40, 30);
				f.Controls.Add(g);
				// The form is shown so the control has a handle before DrawToBitmap is called.
				f.Show();

				using (Bitmap b = new Bitmap(40, 30))
				{
					g.DrawToBitmap(b, new Rectangle(0, 0, 40, 30));
					// The 2-pixel border surrounds the inner area, which DoPaint filled from (0,0).
					Assert.Equal(new RectangleF(0, 0, 36, 26), g.Painted[g.Painted.Count - 1]);
					// (2,2) and (37,27) are the first and last inner pixels; (1,1) and (38,28) lie
					// in the border.
					Assert.Equal(Color.Red.ToArgb(), b.GetPixel(2, 2).ToArgb());
					Assert.Equal(Color.Red.ToArgb(), b.GetPixel(37, 27).ToArgb());
					Assert.NotEqual(Color.Red.ToArgb(), b.GetPixel(1, 1).ToArgb());
					Assert.NotEqual(Color.Red.ToArgb(), b.GetPixel(38, 28).ToArgb());
				}

				// A press at client (10,12) arrives at (8,10), like the painted geometry.
				g.PressAt(10, 12);
				// Client (10,12) minus the 2 px border gives (8,10), and MouseDownY reads 10.
				Assert.Equal(new[] { new Point(8, 10), new Point(0, 10) }, g.Pressed.ToArray());

				// A quarter turn paints upright in a rectangle of swapped sides.
				g.Rotation = RotationQuad.Left90;
				g.DrawToBitmap(new Bitmap(40, 30), new Rectangle(0, 0, 40, 30));
				// In Left90 the inner rectangle's sides are swapped: 26x36.
				Assert.Equal(new RectangleF(0, 0, 26, 36), g.Painted[g.Painted.Count - 1]);
				// Inner (paint) point (2,3) is client (2+3, 2+26-2) = (5, 26) turned back.
				g.Pressed.Clear();
				g.PressAt(5, 26);
				Assert.Equal(new Point(2, 3), g.Pressed[0]);
			}
		}

		[Fact]
		public void AutoSizeAddsTheBorderAndOutsideResizesGoToManualSizeFixup()
		{
			using (Gadget g = new Gadget())
			{
				g.Size = new Size(40, 30);
				g.Content = new Size(50, 0);
				g.AutoSizeNow();
				// AutoSizeNow leaves the size alone because AutoSize is off.
				Assert.Equal(new Size(40, 30), g.Size);	// AutoSize is off by default

				g.AutoSize = true;
				// Width 50 plus 2 px of border on each side; a height of 0 keeps the height.
				Assert.Equal(new Size(54, 30), g.Size);

				g.Fixups.Clear();
				g.LoadingBegin();
				g.ResizeTo(80, 60);
				Assert.Empty(g.Fixups);	// no fix-up while loading
				g.LoadingEnd();
				// After LoadingEnd the width goes back to the auto size of 54, and the height of
				// 60 set from outside is kept.
				Assert.Equal(new Size(54, 60), g.Size);

				g.ResizeTo(100, 70);
				// Only a resize made outside loading reaches ManualSizeFixup.
				Assert.Equal(new Size(96, 66), g.Fixups[0]);
				Assert.Equal(new Size(54, 70), g.Size);
			}
		}

		/// <summary>
		/// A control's finalizer, run while the control still stands on a shown form, releases only
		/// what is its own: the control is not torn down and stays on the form.
		/// </summary>
		[Fact]
		public void FinalizerLeavesAnUndisposedControlOnItsForm()
		{
			foreach (Type type in typeof(Solvonex.Instrumentation.Standard.Label).Assembly.GetTypes())
			{
				// DeclaredOnly limits the loop to types that declare their own finalizer.
				System.Reflection.MethodInfo finalize = type.GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.DeclaredOnly);
				if (finalize == null || !typeof(Control).IsAssignableFrom(type)) continue;
				using (Form form = new Form())
				{
					// CreateInstance needs a public parameterless constructor on each such
					// control.
					Control control = (Control)Activator.CreateInstance(type);
					form.Controls.Add(control);
					form.Show();
					// The finalizer is invoked by reflection while the control is alive. The
					// assert's message names the type that failed.
					finalize.Invoke(control, null);
					Assert.True(form == control.Parent, type.Name);
				}
			}
		}
	}
}
