/*
 * Provides a label control that draws its text through a TextLayoutFull sub-object, optionally
 * with a shadow copy under it, and can attach itself to another control. The constructor validates
 * a license and then calls DoCreate. CreateObjects builds the layout and shadow objects, which
 * SetDefaults then configures, so they must exist first. Changes to the text, the font, the
 * layout, the alignments or the shadow lead to DoAutoSize. CalculateAutoSize supplies the required
 * size, and CalculateAutoSizeLocation picks a position that keeps the aligned edge where it was. A
 * linked FocusControl sets where the label is placed, and InternalOnMouseLeft sends keyboard focus
 * to that control.
 */
using System;
using System.Text;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Design;
using System.Runtime.CompilerServices;

using Solvonex.Design;
using Solvonex.Delegates;
using Solvonex.Types;
using Solvonex.Classes;

namespace Solvonex.Instrumentation.Standard
{
    [ToolboxBitmapAttribute(typeof(ToolboxBitmaps.Access), "Label.bmp")]
    [LicenseProviderAttribute(typeof(SolvonexLicenseProviderStd))]
    [DesignerCategory("code")]
    [Designer(typeof(Solvonex.Design.LabelDesigner))]
    [DefaultEvent("TextChanged")]
    [DefaultProperty("Name")]
    [Description("Enhanced Label.")]

    public class Label : ControlBase 
    {
        #region Private Members
        /// <summary>
        /// The constructor fills this through LicenseManager.Validate; Dispose releases it and sets
        /// it to null, so a later Dispose call from the finalizer skips it.
        /// </summary>
        private System.ComponentModel.License m_License;
        private Solvonex.Classes.TextLayoutFull m_TextLayout;
        private Solvonex.Classes.Shadow m_TextShadow;
        private Control m_FocusControl;
        /// <summary>
        /// These fields hold the last position computed by an Align method, written just before
        /// Location is assigned.
        /// </summary>
        private int m_NewLocationX;
        private int m_NewLocationY;
        /// <summary>
        /// This is the gap in pixels between the label and FocusControl, used by all four Align
        /// methods.
        /// </summary>
        private int m_AlignOffset;
        /// <summary>
        /// This is the backing store for Text; TextLines only splits it and rebuilds it.
        /// </summary>
        private string m_Text;
        #endregion

        #region Constructors
        public Label()
            : base()
        {
            // Validate throws when no license can be granted, so DoCreate is never reached in that
            // case.
            m_License = System.ComponentModel.LicenseManager.Validate(typeof(Label), this);
            DoCreate();
            return;
        }

        ~Label()
        {
            // The finalizer passes false, but the license is still disposed by the override below.
            Dispose(false);
            return;
        }

        protected override void Dispose(bool disposing)
        {
            if (m_License != null)
            {
                m_License.Dispose();
                m_License = null;
            }
            base.Dispose(disposing);
            return;
        }
        #endregion

        #region Public Properties
        protected override Design.PlugInStandard GetPlugIn()
        {
            return new Design.LabelEditorPlugIn();
        }

        protected override string GetPlugInTitle()
        {
            return "Label";
        }
        #endregion

        #region Protected Methods
        /// <summary>
        /// The sub-objects are created once here; PropertyChangedHook compares the sender against
        /// these same instances.
        /// </summary>
        protected override void CreateObjects()
        {
            m_TextLayout = new Solvonex.Classes.TextLayoutFull();
            this.AddSubClass(TextLayout);

            m_TextShadow = new Solvonex.Classes.Shadow();
            this.AddSubClass(TextShadow);
            return;
        }

        protected override void SetDefaults()
        {
            base.SetDefaults();
            this.Rotation = 0;
            // An empty array goes through the TextLines setter, which joins zero elements into ""
            // and assigns Text; the next line then sets Text to "" again directly.
            TextLines = new string[0];


            Text = "";
            this.AutoSize = false;

            // A 7-pixel gap, so AlignLeft leaves 7 pixels between the label's right edge and the
            // linked control.
            m_AlignOffset = 7;

            TextLayout.NoClip = false;
            TextLayout.NoWrap = false;
            TextLayout.Trimming = StringTrimming.None; //Have to switch back to NONE for the Label
            TextLayout.MeasureTrailingSpaces = false;
            TextLayout.LineLimit = false;
            TextLayout.AlignmentHorizontal.Style = StringAlignment.Center;
            TextLayout.AlignmentHorizontal.Margin = 0.5;
            TextLayout.AlignmentVertical.Style = StringAlignment.Center;
            TextLayout.AlignmentVertical.Margin = 0.5;

            TextShadow.Color = Color.Black;
            TextShadow.Offset = 2;
            TextShadow.Stretched = false;
            // With the style set to None, DoPaint draws only the foreground text until a shadow
            // style is chosen.
            TextShadow.Style = ShadowStyle.None;
            return;
        }

        protected override Size DefaultSize
        {
            get
            {
                return new Size(100, 23);
            }
        }

        protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
        {
            // A temporary Graphics measures the text in the current Font and is disposed before
            // returning. For example, a required size of 60×15 with a shadow ActualOffset of 2
            // gives 62×17, so the offset shadow still fits.
            Graphics g = CreateGraphics();
            int Offset = TextShadow.ActualOffset;
            Size sz = ((ITextLayoutBase)TextLayout).GetRequiredSize(Text, Font, g);
            g.Dispose();
            return new Size(sz.Width + Offset, sz.Height + Offset);
        }

        protected override void PropertyChangedHook(object sender, string propertyName)
        {
            // Text and Font count only when the label itself is the sender, while any property
            // change on the layout, either alignment or the shadow counts whatever its name. The
            // base hook runs after every branch, including when nothing matched.
            if ((sender == this) && (propertyName == "Text"))
                DoAutoSize();
            else if (sender == TextLayout)
            {
                DoAutoSize();
            }
            else if (sender == TextLayout.AlignmentHorizontal)
            {
                DoAutoSize();
            }
            else if (sender == TextLayout.AlignmentVertical)
            {
                DoAutoSize();
            }
            else if ((sender == this) && (propertyName == "Font"))
            {
                DoAutoSize();
            }
            else if (sender == TextShadow)
            {
                DoAutoSize();
            }

            base.PropertyChangedHook(sender, propertyName);
        }

        /// <summary>
        /// This keeps fixed the edge that the alignment names while the size changes. For example,
        /// with X = 50, width 100 and a new width of 60, Center gives 50 + 50 − 30 = 70, keeping
        /// the center at 100, and Far gives 50 + 100 − 60 = 90, keeping the right edge at 150.
        /// Integer division can shift the result by one pixel for odd sizes.
        /// </summary>
        protected override Point CalculateAutoSizeLocation(Size NewSize)
        {
            int x, y;
            Point p = this.Location;

            if (TextLayout.AlignmentHorizontal.Style == StringAlignment.Near)
            {
                x = p.X;
            }
            else if (TextLayout.AlignmentHorizontal.Style == StringAlignment.Center)
            {
                x = p.X + (this.Size.Width / 2) - (NewSize.Width / 2);
            }
            else
            {
                x = (p.X + this.Size.Width) - NewSize.Width;
            }

            // The vertical position follows the same rule, using the vertical alignment and the
            // heights.
            if (TextLayout.AlignmentVertical.Style == StringAlignment.Near)
            {
                y = p.Y;
            }
            else if (TextLayout.AlignmentVertical.Style == StringAlignment.Center)
            {
                y = p.Y + (this.Size.Height / 2) - (NewSize.Height / 2);
            }
            else
            {
                y = (p.Y + this.Size.Height) - NewSize.Height;
            }

            return new Point(x, y);
        }

        #endregion

        #region Public Properties
        [Category("Solvonex")]
        [Description("")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Solvonex.Classes.TextLayoutFull TextLayout
        {
            get
            {
                return m_TextLayout;
            }
        }

        /// <summary>
        /// The designer finds these ShouldSerialize and Reset methods by their names, and the
        /// sub-object decides whether it differs from its defaults.
        /// </summary>
        private bool ShouldSerializeTextLayout()
        {
            return ((ISubClassBase)TextLayout).ShouldSerialize();
        }

        private void ResetTextLayout()
        {
            ((ISubClassBase)TextLayout).ResetToDefault();
        }

        [Category("Solvonex")]
        [Description("")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Solvonex.Classes.Shadow TextShadow
        {
            get
            {
                return m_TextShadow;
            }
        }

        private bool ShouldSerializeTextShadow()
        {
            return ((ISubClassBase)TextShadow).ShouldSerialize();
        }

        private void ResetTextShadow()
        {
            ((ISubClassBase)TextShadow).ResetToDefault();
        }
        

        [Category("Solvonex")]
        [Description("")]
        [RefreshProperties(RefreshProperties.All)]
        [DefaultValue(null)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public Control FocusControl
        {
            set
            {
                // Assigning the same control does nothing. Assigning null clears the link without
                // moving the label, and so does a link made while loading, where the label's own
                // Location is already given.
                if (FocusControl != value)
                {
                    m_FocusControl = value;
                    if (FocusControl != null && !Loading)
                        RepositionControl();
                }
            }
            get
            {
                return m_FocusControl;
            }
        }


 


        /// <summary>
        /// TextLines shares the "Text" serialization state and is marked Hidden, so the text is
        /// saved only once, through Text.
        /// </summary>
        private bool ShouldSerializeTextLines()
        {
            return PropertyShouldSerialize("Text");
        }

        private void ResetTextLines()
        {
            PropertyReset("Text");
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [RefreshProperties(RefreshProperties.All)]
        [Editor("System.Windows.Forms.Design.StringArrayEditor,System.Design", "System.Drawing.Design.UITypeEditor, System.Drawing")]
        [Category("Solvonex")]
        [Description("")]
        public string[] TextLines
        {
            get
            {
                // The getter splits only on '\n'. An empty Text gives one empty string, and "\r\n"
                // pairs leave a '\r' at the end of each line.
                return Text.Split(new char[] { '\n' });
            }
            set
            {
                // The setter joins the elements with '\n' and no trailing separator, so {"A","B"}
                // becomes "A\nB"; a null array throws on value.Length.
                StringBuilder sb = new StringBuilder(value.Length);
                int i;

                for (i = 0; i < value.Length; i++)
                {
                    if (i < (value.Length - 1))
                        sb.Append(value[i] + "\n");
                    else
                        sb.Append(value[i]);
                }
                Text = sb.ToString();
            }
        }
        


        private bool ShouldSerializeText()
        {
            return PropertyShouldSerialize("Text");
        }

        private void ResetText()
        {
            PropertyReset("Text");
        }
        
        [Description("Specifies the text for the label.")]
        [Category("Solvonex")]
        [RefreshProperties(RefreshProperties.All)]
        public override string Text
        {
            set
            {
                string Name = "Text";

                // The default is updated on every assignment, even when the value is unchanged.
                PropertyUpdateDefault(Name, value);
                // Equal values return early, so the property-change notification and TextChanged
                // fire only on a real change. DoPropertyChange gets this and "Text", the pair that
                // PropertyChangedHook tests for.
                if (Text != value) 
                {
                    m_Text = value;                       
                    DoPropertyChange(this, Name);
                    OnTextChanged(EventArgs.Empty);
                }
              
                return;
            }
            get
            {
                return m_Text;
            }
        }
        #endregion

        #region Protected Methods
        protected override void InternalOnMouseLeft(MouseEventArgs e)
        {
            // Without a linked control, the label does nothing here.
            if (FocusControl != null)
                FocusControl.Focus();
            return;
        }

        protected void RepositionControl()
        {
            // Automatic repositioning always uses the left placement; the other sides happen only
            // when an Align method is called directly.
            AlignLeft();
            return;
        }

        /// <summary>
        /// This centers the label vertically on the control and ends it m_AlignOffset pixels before
        /// the control's left edge. For example, a control at (200, 40) with height 20 and a 100×23
        /// label give Y = 40 + 10 − 11 = 39 and X = 200 − 7 − 100 = 93.
        /// </summary>
        public void AlignLeft()
        {
            if (FocusControl == null)
                return;
            Point pt = FocusControl.Location;
            int CenterY = FocusControl.Height / 2;

            m_NewLocationY = pt.Y + CenterY - (this.Height / 2);

            pt = FocusControl.Location;
            m_NewLocationX = pt.X - m_AlignOffset - this.Width;
            Location = new System.Drawing.Point(m_NewLocationX, m_NewLocationY);
            return;
        }

        /// <summary>
        /// The vertical centering is the same as in AlignLeft, and the label's left edge starts
        /// m_AlignOffset pixels after the control's right edge.
        /// </summary>
        public void AlignRight()
        {
            if (FocusControl == null)
                return;
            Point pt = FocusControl.Location;
            m_NewLocationY = pt.Y + (FocusControl.Height / 2) - (this.Height / 2);

            pt = FocusControl.Location;
            int Left = pt.X + m_AlignOffset;
            m_NewLocationX = Left + FocusControl.Width;
            Location = new System.Drawing.Point(m_NewLocationX, m_NewLocationY);
            return;
        }

        /// <summary>
        /// The label's bottom sits m_AlignOffset pixels above the control's top, and the left edges
        /// line up; the label is not centered horizontally.
        /// </summary>
        public void AlignTop()
        {
            if (FocusControl != null)
            {
                m_NewLocationY = FocusControl.Top - m_AlignOffset - this.Height;
                m_NewLocationX = FocusControl.Location.X;
            }
            else
                return;
            Location = new System.Drawing.Point(m_NewLocationX, m_NewLocationY);
            return;
        }

        /// <summary>
        /// The label's top sits m_AlignOffset pixels below the control's bottom, with the left
        /// edges lined up.
        /// </summary>
        public void AlignBottom()
        {
            if (FocusControl != null)
            {
                m_NewLocationY = FocusControl.Bottom + m_AlignOffset;
            }
            else
                return;
            m_NewLocationX = FocusControl.Location.X;
            Location = new System.Drawing.Point(m_NewLocationX, m_NewLocationY);
            return;
        }

        protected override void DoPaint(PaintArgs p)
        {
            // RectangleF is a struct, so offsetting this copy leaves p.DrawRectangle unchanged for
            // the final foreground draw.
            RectangleF DrawRectangleF = p.DrawRectangle;

            int xOffset;
            int shadowOffset = TextShadow.ActualOffset;

            if (TextShadow.Style != ShadowStyle.None)
            {
                // The Right style moves the shadow down and to the right by ActualOffset; any
                // other style except None moves it up and to the left.
                if (TextShadow.Style == ShadowStyle.Right)
                    xOffset = 1;
                else
                    xOffset = -1;

                DrawRectangleF.Offset(shadowOffset * xOffset, shadowOffset * xOffset);

                if (TextShadow.Stretched)
                {
                    // Stretched draws ActualOffset copies, each one pixel closer to the text. For
                    // example, an offset of 3 with Right draws copies at +3, +2 and +1, and an
                    // offset of 0 draws none.
                    for (int i = 0; i < shadowOffset; i++)
                    {
                        ((ITextLayoutBase)TextLayout).Draw(p.Graphics, Font, p.Brush(TextShadow.Color), Text, DrawRectangleF);
                        DrawRectangleF.Offset(-xOffset, -xOffset);
                    }
                }
                else
                {
                    ((ITextLayoutBase)TextLayout).Draw(p.Graphics, Font, p.Brush(TextShadow.Color), Text, DrawRectangleF);
                }
            }

            ((ITextLayoutBase)TextLayout).Draw(p.Graphics, Font, p.Brush(ForeColor), Text, p.DrawRectangle);
        }
        #endregion
    }
}
