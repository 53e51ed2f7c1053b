using System;
using System.CodeDom;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

using Solvonex.Classes;
using Solvonex.Design;
using Solvonex.Design.Plugin.EditorControls;
using Solvonex.Types;
using Solvonex.Instrumentation.Standard;
using Label = Solvonex.Instrumentation.Standard.Label;

namespace Solvonex.Tests
{
	/// <summary>
	/// The editor framework as a user meets it: ShowEditorCustom opens the control's page in the
	/// editor form, and the fields on its pages change the control.
	/// </summary>
	public class PlugInTests
	{
		#region Helpers
		/// <summary>
		/// Opens control's editor non-modally and returns the editor form.
		/// </summary>
		private static PlugInEditorForm OpenEditor(ControlBase control)
		{
			control.ShowEditorCustom(false, false);
			Application.DoEvents();
			return Application.OpenForms.OfType<PlugInEditorForm>().Single();
		}

		private static T Field<T>(Control parent, string propertyName) where T : Control
		{
			foreach (Control control in parent.Controls)
			{
				T field = control as T;
				if ((field != null) && ((string)field.GetType().GetProperty("PropertyName").GetValue(field, null) == propertyName))
					return field;
				T inner = Field<T>(control, propertyName);
				if (inner != null)
					return inner;
			}
			return null;
		}

		private static TreeNode Node(PlugInEditorForm editor, string text)
		{
			TreeView tree = editor.Controls.OfType<TreeView>().Single();
			return Flatten(tree.Nodes).Single(n => n.Text == text);
		}

		private static TreeNode[] Flatten(TreeNodeCollection nodes)
		{
			return nodes.Cast<TreeNode>().SelectMany(n => new[] { n }.Concat(Flatten(n.Nodes))).ToArray();
		}
		#endregion

		/// <summary>
		/// The Label's editor opens titled "Label" on the Label page with its sub-pages, and its
		/// text, colour and rotation fields change the label, which redraws.
		/// </summary>
		[Fact]
		public void LabelEditorShowsPageAndItsFieldsChangeTheLabel()
		{
			using (Form form = new Form())
			{
				Label label = new Label();
				label.Text = "Old";
				form.Controls.Add(label);
				form.Show();
				PlugInEditorForm editor = OpenEditor(label);
				try
				{
					Assert.Equal("Label", editor.Text);
					Assert.IsType<LabelEditorPlugIn>(editor.SelectedPlugIn);
					Assert.Equal(new[] { "Text Layout", "Text Shadow", "Border" }, Node(editor, "Label Editor").Nodes.Cast<TreeNode>().Select(n => n.Text));

					EditMultiLine text = Field<EditMultiLine>(editor.SelectedPlugIn, "Text");
					Assert.Equal("Old", text.Text);
					text.Text = "New";
					Assert.Equal("New", label.Text);

					Solvonex.Design.Plugin.EditorControls.ComboBox rotation = Field<Solvonex.Design.Plugin.EditorControls.ComboBox>(editor.SelectedPlugIn, "Rotation");
					Assert.Contains(RotationQuad.Left90, rotation.Items.Cast<object>());
					rotation.SelectedItem = RotationQuad.Left90;
					Assert.Equal(RotationQuad.Left90, label.Rotation);

					Field<ColorPicker>(editor.SelectedPlugIn, "ForeColor").SelectedItem = Color.Red;
					Assert.Equal(Color.Red, label.ForeColor);
					Bitmap bitmap = new Bitmap(label.Width, label.Height);
					label.DrawToBitmap(bitmap, new Rectangle(0, 0, label.Width, label.Height));
					Assert.Contains(Enumerable.Range(0, label.Width * label.Height), i => bitmap.GetPixel(i % label.Width, i / label.Width).ToArgb() == Color.Red.ToArgb());
				}
				finally
				{
					editor.Close();
				}
			}
		}

		/// <summary>
		/// A sub-page edits its part of the control: DisplayDouble's "Text Formatting" page sets the
		/// precision and its "Value" page takes a typed number on Enter; text that is no number
		/// leaves the value unchanged.
		/// </summary>
		[Fact]
		public void SubPagesEditTheControlsParts()
		{
			DisplayDouble display = new DisplayDouble();
			display.Value.AsDouble = 3.14159;
			PlugInEditorForm editor = OpenEditor(display);
			try
			{
				Assert.Equal("Display Double", editor.Text);
				TreeView tree = editor.Controls.OfType<TreeView>().Single();
				tree.SelectedNode = Node(editor, "Text Formatting");
				Assert.IsType<TextFormatDoubleAllEditorPlugIn>(editor.SelectedPlugIn);
				Field<Solvonex.Design.Plugin.EditorControls.NumericUpDown>(editor.SelectedPlugIn, "Precision").Value = 1;
				Assert.Equal(1, display.TextFormatting.Precision);

				tree.SelectedNode = Node(editor, "Value");
				EditBox value = Field<EditBox>(editor.SelectedPlugIn, "AsDouble");
				MethodInfo onKeyPress = typeof(TextBox).GetMethod("OnKeyPress", BindingFlags.Instance | BindingFlags.NonPublic);
				value.Text = "2.5";
				onKeyPress.Invoke(value, new object[] { new KeyPressEventArgs('\r') });
				Assert.Equal(2.5, display.Value.AsDouble);
				value.Text = "abc";
				onKeyPress.Invoke(value, new object[] { new KeyPressEventArgs('\r') });
				Assert.Equal(2.5, display.Value.AsDouble);
				Assert.Equal(2.5.ToString(), value.Text);
			}
			finally
			{
				editor.Close();
				display.Dispose();
			}
		}

		#region Collection page
		/// <summary>A collection page over a list of shadows, each edited on a ShadowEditorPlugIn.</summary>
		private class ShadowCollectionPage : PlugInCollection
		{
			protected override PlugInStandard[] CreatePlugInPool() { return new PlugInStandard[] { new ShadowEditorPlugIn() }; }
			protected override Type[] Types { get { return new Type[] { typeof(Shadow) }; } }
			protected override PlugInStandard GetClassPlugIn(object value) { return value is Shadow ? PlugInPool[0] : null; }
			protected override int GetPlugInIndex(object value) { return 0; }
		}
		#endregion

		/// <summary>
		/// A collection page lists the items, adds one of its type, edits the selected one on its
		/// pool page and removes it.
		/// </summary>
		[Fact]
		public void CollectionPageAddsEditsAndRemovesItems()
		{
			ArrayList items = new ArrayList();
			using (ShadowCollectionPage page = new ShadowCollectionPage())
			{
				page.Value = items;
				Button add = page.Controls.OfType<Button>().Single(b => b.Text == "Add");
				Button remove = page.Controls.OfType<Button>().Single(b => b.Text == "Remove");
				Assert.False(remove.Enabled);

				add.PerformClick();
				Shadow shadow = Assert.IsType<Shadow>(Assert.Single(items));
				Field<Solvonex.Design.Plugin.EditorControls.NumericUpDown>(page, "Offset").Value = 5;
				Assert.Equal(5, shadow.Offset);

				remove.PerformClick();
				Assert.Empty(items);
				Assert.False(remove.Enabled);
			}
		}

		/// <summary>
		/// On a design surface the Label gets LabelDesigner, which hides the tab and input members,
		/// offers the align verbs and "Editor...", and whose editor verb opens the Label page; its
		/// serializer brackets the label's code with LoadingBegin() and LoadingEnd().
		/// </summary>
		[Fact]
		public void LabelDesignerAndSerializerOnADesignSurface()
		{
			using (DesignSurface surface = new FormSurface())
			{
				IDesignerHost host = (IDesignerHost)surface.GetService(typeof(IDesignerHost));
				Label label = (Label)host.CreateComponent(typeof(Label), "label1");
				((Form)host.RootComponent).Controls.Add(label);

				Assert.IsType<LabelDesigner>(host.GetDesigner(label));
				Assert.Null(TypeDescriptor.GetProperties(label)["TabIndex"]);
				Assert.NotNull(TypeDescriptor.GetProperties(label)["Text"]);
				DesignerVerbCollection verbs = ((ComponentDesigner)host.GetDesigner(label)).Verbs;
				Assert.Equal(new[] { "Align Left", "Align Right", "Align Top", "Align Bottom", "Editor..." }, verbs.Cast<DesignerVerb>().Select(v => v.Text));

				string title = null;
				Timer timer = new Timer();
				timer.Interval = 50;
				timer.Tick += (s, e) =>
				{
					PlugInEditorForm editor = Application.OpenForms.OfType<PlugInEditorForm>().FirstOrDefault();
					if (editor == null)
						return;
					timer.Stop();
					title = editor.Text + "/" + editor.SelectedPlugIn.GetType().Name;
					editor.Close();
				};
				timer.Start();
				verbs[4].Invoke();
				timer.Dispose();
				Assert.Equal("Label/LabelEditorPlugIn", title);

				DesignerSerializationManager manager = new DesignerSerializationManager(surface);
				using (manager.CreateSession())
				{
					CodeDomSerializer serializer = (CodeDomSerializer)manager.GetSerializer(typeof(Label), typeof(CodeDomSerializer));
					CodeStatementCollection statements = (CodeStatementCollection)serializer.Serialize(manager, label);
					string[] calls = statements.OfType<CodeExpressionStatement>().Select(c => ((CodeMethodInvokeExpression)c.Expression).Method.MethodName).ToArray();
					Assert.Equal("LoadingBegin", calls.First());
					Assert.Equal("LoadingEnd", calls.Last());
					Assert.IsType<CodeExpressionStatement>(statements[statements.Count - 1]);
					Assert.True(statements.Cast<CodeStatement>().ToList().FindIndex(c => c is CodeAssignStatement) < statements.Cast<CodeStatement>().ToList().FindIndex(c => c is CodeExpressionStatement));
				}
			}
		}
	}
}
