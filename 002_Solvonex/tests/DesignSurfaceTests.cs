using System;
using System.CodeDom;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Microsoft.CSharp;
using Xunit;

using Solvonex.Classes;
using Solvonex.Types;
using Solvonex.Instrumentation.Standard;

namespace Solvonex.Tests
{
	/// <summary>
	/// The design-time parts in the forms designer's stand-in, a DesignSurface: the designers the
	/// controls name, what they hide and how they let the control be sized, and the code the
	/// serializer writes. (The Label's designer, verbs and editor are in PlugInTests.)
	/// </summary>
	public class DesignSurfaceTests
	{
		/// <summary>
		/// Every control gets the designer its attribute names, and the designers hide the members
		/// their filters remove, as TypeDescriptor shows them on the surface.
		/// </summary>
		[Fact]
		public void ControlsGetTheirDesignersWhichHideTheirMembers()
		{
			using (DesignSurface surface = new FormSurface())
			{
				IDesignerHost host = (IDesignerHost)surface.GetService(typeof(IDesignerHost));
				foreach (Type type in typeof(ControlBase).Assembly.GetTypes().Where(t => (t.Namespace == "Solvonex.Instrumentation.Standard") && typeof(Control).IsAssignableFrom(t) && !t.IsAbstract))
				{
					DesignerAttribute attribute = (DesignerAttribute)TypeDescriptor.GetAttributes(type)[typeof(DesignerAttribute)];
					IComponent component = host.CreateComponent(type);
					Assert.Equal(Type.GetType(attribute.DesignerTypeName, true), host.GetDesigner(component).GetType());
				}

				var cases = new[]
				{
					new { Type = typeof(GaugeAngular), Hidden = new[] { "Text", "TabIndex", "CausesValidation", "BackgroundImage" }, HiddenEvents = new[] { "KeyDown", "Enter", "Validating" }, Kept = new[] { "ForeColor", "Font" } },
					new { Type = typeof(Led), Hidden = new[] { "ForeColor", "Text", "TabStop" }, HiddenEvents = new[] { "ForeColorChanged", "KeyPress" }, Kept = new[] { "Font" } },
					new { Type = typeof(SevenSegmentClock), Hidden = new[] { "Font", "ForeColor", "Text", "TabIndex" }, HiddenEvents = new[] { "FontChanged", "Leave" }, Kept = new[] { "BackColor" } },
					new { Type = typeof(EditDouble), Hidden = new[] { "Text", "PasswordChar", "Multiline", "RightToLeft" }, HiddenEvents = new[] { "TextChanged" }, Kept = new[] { "TabIndex", "ForeColor" } },
				};
				foreach (var c in cases)
				{
					IComponent component = host.CreateComponent(c.Type);
					PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(component);
					EventDescriptorCollection events = TypeDescriptor.GetEvents(component);
					Assert.All(c.Hidden, name => Assert.Null(properties[name]));
					Assert.All(c.HiddenEvents, name => Assert.Null(events[name]));
					Assert.All(c.Kept, name => Assert.NotNull(properties[name]));
				}
			}
		}

		/// <summary>
		/// With AutoSize on, a display can be sized only along its text (and a label not at all);
		/// with AutoSize off all edges are sizeable.
		/// </summary>
		[Fact]
		public void AutoSizedDisplaysAreSizedOnlyAlongTheirText()
		{
			using (DesignSurface surface = new FormSurface())
			{
				IDesignerHost host = (IDesignerHost)surface.GetService(typeof(IDesignerHost));
				DisplayInteger display = (DisplayInteger)host.CreateComponent(typeof(DisplayInteger), "displayInteger1");
				Solvonex.Instrumentation.Standard.Label label = (Solvonex.Instrumentation.Standard.Label)host.CreateComponent(typeof(Solvonex.Instrumentation.Standard.Label), "label1");
				ControlDesigner designer = (ControlDesigner)host.GetDesigner(display);
				SelectionRules vertical = SelectionRules.TopSizeable | SelectionRules.BottomSizeable;
				SelectionRules horizontal = SelectionRules.LeftSizeable | SelectionRules.RightSizeable;

				display.AutoSize = false;
				Assert.Equal(SelectionRules.AllSizeable, designer.SelectionRules & SelectionRules.AllSizeable);
				display.AutoSize = true;
				Assert.Equal(horizontal, designer.SelectionRules & SelectionRules.AllSizeable);
				display.Rotation = RotationQuad.Left90;
				Assert.Equal(vertical, designer.SelectionRules & SelectionRules.AllSizeable);
				display.Rotation = RotationQuad.Rotate180;
				Assert.Equal(horizontal, designer.SelectionRules & SelectionRules.AllSizeable);

				label.AutoSize = true;
				Assert.Equal((SelectionRules)0, ((ControlDesigner)host.GetDesigner(label)).SelectionRules & SelectionRules.AllSizeable);
			}
		}

		/// <summary>
		/// The Label designer's "Align Top" verb puts the label above its focus control and tells
		/// the designer host that the label changed.
		/// </summary>
		[Fact]
		public void LabelAlignVerbMovesTheLabelAndReportsTheChange()
		{
			using (DesignSurface surface = new FormSurface())
			{
				IDesignerHost host = (IDesignerHost)surface.GetService(typeof(IDesignerHost));
				Solvonex.Instrumentation.Standard.Label label = (Solvonex.Instrumentation.Standard.Label)host.CreateComponent(typeof(Solvonex.Instrumentation.Standard.Label), "label1");
				Button button = (Button)host.CreateComponent(typeof(Button), "button1");
				button.Location = new Point(120, 80);
				label.FocusControl = button;
				object changed = null;
				((IComponentChangeService)surface.GetService(typeof(IComponentChangeService))).ComponentChanged += (s, e) => changed = e.Component;

				((ComponentDesigner)host.GetDesigner(label)).Verbs.Cast<DesignerVerb>().Single(v => v.Text == "Align Top").Invoke();
				Assert.Equal(new Point(120, 80 - 7 - label.Height), label.Location);
				Assert.Same(label, changed);
			}
		}

		/// <summary>
		/// The code of a control as the designer writes it, one statement a line, without comments.
		/// The CodeDom serialization provider is the one a designer loader adds to the manager.
		/// </summary>
		private static string[] Code(DesignSurface surface, IComponent component)
		{
			DesignerSerializationManager manager = new DesignerSerializationManager(surface);
			using (manager.CreateSession())
			{
				((IDesignerSerializationManager)manager).AddSerializationProvider((IDesignerSerializationProvider)Activator.CreateInstance(typeof(CodeDomSerializer).Assembly.GetType("System.ComponentModel.Design.Serialization.CodeDomSerializationProvider"), true));
				CodeDomSerializer serializer = (CodeDomSerializer)manager.GetSerializer(component.GetType(), typeof(CodeDomSerializer));
				StringWriter writer = new StringWriter();
				foreach (CodeStatement statement in (CodeStatementCollection)serializer.Serialize(manager, component))
					new CSharpCodeProvider().GenerateCodeFromStatement(statement, writer, null);
				return writer.ToString().Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries).Where(l => !l.StartsWith("//")).ToArray();
			}
		}

		/// <summary>
		/// A control's property assignments are written between LoadingBegin() and LoadingEnd(),
		/// also a first one that sets a new object (the Led's Location); a colour section of the
		/// gauge is written as a new ColorSection added to its ColorSections. Its converter's
		/// descriptor is incomplete, so the serializer also writes the section's own assignments
		/// (Mono's serializer recurses on those, so the section here keeps its defaults).
		/// </summary>
		[Fact]
		public void SerializerWritesPropertiesBetweenLoadingBeginAndEnd()
		{
			using (DesignSurface surface = new FormSurface())
			{
				IDesignerHost host = (IDesignerHost)surface.GetService(typeof(IDesignerHost));
				Led led = (Led)host.CreateComponent(typeof(Led), "led1");
				GaugeAngular gauge = (GaugeAngular)host.CreateComponent(typeof(GaugeAngular), "gaugeAngular1");
				((Form)host.RootComponent).Controls.Add(led);
				((Form)host.RootComponent).Controls.Add(gauge);
				led.Location = new Point(5, 6);
				gauge.InnerRadius = 100;
				ColorSection section = new ColorSection();
				gauge.ColorSections.Add(section);

				string[] lines = Code(surface, led);
				Assert.Equal("this.led1 = new Solvonex.Instrumentation.Standard.Led();", lines[0]);
				Assert.Equal("this.led1.LoadingBegin();", lines[1]);
				Assert.Contains("this.led1.Location = new System.Drawing.Point(5, 6);", lines);
				Assert.Equal("this.led1.LoadingEnd();", lines[lines.Length - 1]);

				lines = Code(surface, gauge);
				Func<string, int> line = text => Array.FindIndex(lines, l => l.Contains(text));
				Assert.Equal(1, line("this.gaugeAngular1.LoadingBegin();"));
				Assert.InRange(line("this.gaugeAngular1.InnerRadius = 100;"), 2, lines.Length - 2);
				Assert.InRange(line("new Solvonex.Classes.ColorSection()"), 2, line("this.gaugeAngular1.ColorSections.Add("));
				Assert.Equal(lines.Length - 1, line("this.gaugeAngular1.LoadingEnd();"));

				InstanceDescriptor descriptor = (InstanceDescriptor)TypeDescriptor.GetConverter(section).ConvertTo(section, typeof(InstanceDescriptor));
				Assert.False(descriptor.IsComplete);
				Assert.IsType<ColorSection>(descriptor.Invoke());
			}
		}
	}

	/// <summary>
	/// A design surface with a Form root that disposes its components with itself, as Mono's surface
	/// does not: a control left alive is finalized at exit, which crashes Mono.
	/// </summary>
	internal sealed class FormSurface : DesignSurface
	{
		public FormSurface() : base(typeof(Form)) { }

		protected override void Dispose(bool disposing)
		{
			IDesignerHost host = (IDesignerHost)GetService(typeof(IDesignerHost));
			IComponent[] components = host == null ? new IComponent[0] : host.Container.Components.Cast<IComponent>().ToArray();
			base.Dispose(disposing);
			foreach (IComponent component in components)
				component.Dispose();
		}
	}
}
