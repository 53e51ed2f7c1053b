/*
 * Implements a Windows Forms control that draws a vertical slider whose pointer snaps to one of a
 * discrete list of labelled items, with the selected item's index kept in Value. DoPaint works out
 * the scale's top, bottom and height from the current client area and stores them in fields. The
 * mouse handlers then turn a Y position into an item index using those fields, so mouse input
 * relies on the control having been painted at least once. Mouse, wheel and keyboard input all
 * clamp the index to the item range before writing Value. Value's Changing and Changed events are
 * re-raised as ValueBeforeChange and ValueChanged with the control as sender, and property changes
 * on the control's sub-objects trigger a new auto-size pass.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Solvonex.Classes;
using Solvonex.Delegates;
using Solvonex.Design;
using Solvonex.Types;

namespace Solvonex.Instrumentation.Standard
{
    [DefaultEvent("ValueChanged")]
    [DefaultProperty("Name")]
    [LicenseProvider(typeof(SolvonexLicenseProviderStd))]
    [ToolboxBitmap(typeof(ToolboxBitmaps.Access), "SwitchSlider.bmp")]
    [DesignerCategory("code")]
    [Description("SwitchSlider")]
    [Designer(typeof(SwitchSliderDesigner))]
    public class SwitchSlider : ControlBase
    {
        /// <summary>
        /// License obtained in the constructor and released in Dispose, which nulls it so a second
        /// Dispose call or the finalizer does not dispose it twice.
        /// </summary>
        private License m_License;
        private ValueInteger m_Value;
        private PointerSlider m_Pointer;
        private ScaleDisplayDiscreetLinear m_ScaleDisplay;
        private UIControlSwitchSlider m_UIControl;
        private ScaleDiscreetItemCollection m_Items;
        /// <summary>
        /// Pixel Y of the topmost item (highest index); written by DoPaint and read by the mouse
        /// handlers.
        /// </summary>
        private int m_ScaleTop;
        /// <summary>
        /// Pixel Y of item 0, the lowest item; GetNewIndex measures click distance upward from
        /// here.
        /// </summary>
        private int m_ScaleBottom;
        /// <summary>
        /// Distance between the first and last item positions, divided evenly among Items.Count - 1
        /// gaps.
        /// </summary>
        private int m_ScaleHeight;
        private Rectangle m_InnerRect;
        /// <summary>
        /// Anchor for DragToDestination: the Y where the current drag step started, moved each time
        /// the index changes.
        /// </summary>
        private int m_MouseDownY;
        /// <summary>
        /// Index that Value held at the anchor Y; drag offsets are added to it.
        /// </summary>
        private int m_MouseDownIndex;

        #region Construction

        public SwitchSlider()
        {
            // Validation runs before DoCreate, so the sub-objects are only built once the license
            // check has returned.
            m_License = LicenseManager.Validate(typeof (SwitchSlider), this);
            DoCreate();
            return;
        }

        ~SwitchSlider()
        {
            Dispose(false);
        }

        protected override void Dispose(bool disposing)
        {
            if (m_License != null)
            {
                m_License.Dispose();
                m_License = null;
            }
            base.Dispose(disposing);
        }

        protected override PlugInStandard GetPlugIn()
        {
            return new SwitchSliderEditorPlugIn();
        }

        protected override string GetPlugInTitle()
        {
            return "Switch Slider";
        }

        /// <summary>
        /// Each sub-object is registered through AddSubClass, and the item collection is given this
        /// control as its owner. The Value event handlers are attached here, so they are wired up
        /// before any value is set.
        /// </summary>
        protected override void CreateObjects()
        {
            m_Value = new ValueInteger(); AddSubClass(m_Value);
            m_Pointer = new PointerSlider(); AddSubClass(m_Pointer);
            m_ScaleDisplay = new ScaleDisplayDiscreetLinear(); AddSubClass(m_ScaleDisplay);
            m_UIControl = new UIControlSwitchSlider(); AddSubClass(m_UIControl);
            m_Items = new ScaleDiscreetItemCollection(this);
            Value.Changing += OnValueBeforeChange;
            Value.Changed += OnValueChanged;
        }

        /// <summary>
        /// Applies the control's initial appearance: a scale to the left of the pointer with line
        /// markers, a bar pointer, and click-to-go-to mouse input with wheel and keyboard enabled.
        /// </summary>
        protected override void SetDefaults()
        {
            base.SetDefaults();

            ScaleDisplay.TextInactiveFont = null;
            ScaleDisplay.TextActiveFont = null;
            ScaleDisplay.TextMargin = 3;
            ScaleDisplay.Margin = 3;
            ScaleDisplay.TextInactiveForeColor = Color.Empty;
            ScaleDisplay.TextActiveForeColor = Color.Empty;
            ScaleDisplay.Markers.BevelStyle = BevelStyle.Bar;
            ScaleDisplay.Markers.Size = 4;
            ScaleDisplay.Markers.Style = MarkerStyleLabel.Line;
            ScaleDisplay.Markers.Color = Color.Aqua;
            ScaleDisplay.Direction = SideDirection.Left;
            ScaleDisplay.Visible = true;
            Pointer.Width = 22;
            Pointer.Height = 11;
            Pointer.Color = Color.Empty;
            Pointer.Style = PointerStyleSlider.Bar;
            Pointer.TrackStyle = PointerTrackStyle.Line;
            Pointer.TrackColor = Color.White;
            Pointer.Indicator.ColorActive = Color.Red;
            Pointer.Indicator.ColorInactiveAuto = false;
            Pointer.Indicator.ColorInactive = Color.Black;
            UIControl.MouseControlStyle = MouseControlStyleSwitchSlider.ClickToGoto;
            UIControl.MouseWheelEnabled = true;
            UIControl.KeyboardEnabled = true;
            UIControl.FocusRectangleShow = true;
        }

        /// <summary>
        /// Clearing Items at the start of loading means the items loaded afterwards are not added
        /// to the ones already present.
        /// </summary>
        public override void LoadingBegin()
        {
            base.LoadingBegin();
            Items.Clear();
        }

        #endregion Constructors, Destructors, and Other Construction

        protected override Size DefaultSize
        {
            get { return new Size(80, 104); }
        }

        protected override void SetComponentDefaults()
        {
            Items.Reset();
        }




        /// <summary>
        /// Only the width is computed; the returned height is 0. Width = Margin + 2 * marker size
        /// (if markers are drawn) + TextMargin + widest label + 4 + pointer width. With the
        /// defaults (3, 4, 3), a 30 px label and a 22 px pointer, this gives 3 + 8 + 3 + 30 + 4 +
        /// 22 = 70.
        /// </summary>
        protected override Size CalculateAutoSize(int innerWidth, int innerHeight)
        {
            SizeF pointerSize;
            int width;

            pointerSize = ((IPointerSlider)Pointer).RequiredSize;

            if (ScaleDisplay.Visible)
            {
                float textWidth;
                int i;
                StringFormat stringFormat;
                Graphics graphics;

                stringFormat = StringFormat.GenericTypographic;

                textWidth = 0;

                graphics = CreateGraphics();
                // Each label is measured in both the active and inactive font, because the widest
                // of either case must fit whichever item is selected.
                for (i = 0; i < Items.Count; i++)
                {
                    textWidth = Math.Max(textWidth, graphics.MeasureString(Items[i].Text, ScaleDisplay.TextActiveFont, 0, stringFormat).Width);
                    textWidth = Math.Max(textWidth, graphics.MeasureString(Items[i].Text, ScaleDisplay.TextInactiveFont, 0, stringFormat).Width);
                }
                graphics.Dispose();

                width = ScaleDisplay.Margin;
                if (ScaleDisplay.Markers.Style != MarkerStyleLabel.None)
                {
                    width += 2 * ScaleDisplay.Markers.Size;
                }
                width += ScaleDisplay.TextMargin;
                width += (int)Math.Ceiling(textWidth);
            }
            else
            {
                width = 0;
            }
            width += (4 + (int)pointerSize.Width);
            return new Size(width, 0);
        }

        protected override void ManualSizeFixup(int innerWidth,int innerHeight)
        {
            base.ManualSizeFixup(innerWidth,innerHeight);
        }

        #region Properties, Methods, Events, and Delegates

        /// <summary>
        /// Changes to the control's Font or to the scale, markers, items or pointer all affect the
        /// auto-size width, so each of them re-runs DoAutoSize before the base hook runs.
        /// </summary>
        protected override void PropertyChangedHook(object sender, string propertyName)
        {
            if (sender == this && propertyName == "Font")
            {
                DoAutoSize();
            }
            else if (sender == ScaleDisplay)
            {
                DoAutoSize();
            }
            else if (sender == ScaleDisplay.Markers)
            {
                DoAutoSize();
            }
            else if (sender == Items)
            {
                DoAutoSize();
            }
            else  if (sender == Pointer)
            {
                DoAutoSize();
            }
            base.PropertyChangedHook(sender, propertyName);
        }

        /// <summary>
        /// Returns true unconditionally, so the designer always writes out the Items content.
        /// </summary>
        private bool ShouldSerializeItems()
        {
            return true;
        }

        private void ResetItems()
        {
            Items.Reset();
        }

        [Category("Solvonex")]
        [Description("")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ScaleDiscreetItemCollection Items
        {
            get { return m_Items; }
        }

        #region Event ValueChanged

        [Category("Solvonex")]
        public event ValueIntegerEventHandler ValueChanged;

        #endregion Event ValueChanged

        #region Event ValueBeforeChange

        [Category("Solvonex")]
        public event ValueIntegerEventHandler ValueBeforeChange;

        #endregion Event ValueBeforeChange

        /// <summary>
        /// Maps a mouse Y position to the nearest item index. With fewer than two items there is no
        /// spacing to divide by, so it returns the only index (0), or -1 when the list is empty.
        /// Example: m_ScaleHeight 80 with 5 items gives unit 20; a click 30 px above m_ScaleBottom
        /// gives (30 + 10) / 20 = 2. Adding unit / 2 rounds to the nearest item rather than
        /// truncating.
        /// </summary>
        private int GetNewIndex(MouseEventArgs e)
        {
            int index;
            int unit;

            if (Items.Count < 2)
            {
                return Items.Count - 1;
            }

            // Math.Max keeps unit at 1 or more when the scale is shorter than the number of gaps,
            // which would otherwise make this a division by zero.
            unit = Math.Max(1, m_ScaleHeight / (Items.Count - 1));
            index = (m_ScaleBottom - e.Y + unit / 2) / unit;
            if (index < 0)
            {
                index =  0;
            }
            if (index >= Items.Count)
            {
                index = Items.Count - 1;
            }
            return index;
        }

        /// <summary>
        /// Focus is taken so that later key presses reach InternalOnKeyDown. The drag anchor is
        /// recorded before any jump, and the move handler is then called with the same event so
        /// that the press is handled like the first step of a drag.
        /// </summary>
        protected override void InternalOnMouseLeft(MouseEventArgs e)
        {
            IsMouseDown = true;
            Focus();
            m_MouseDownY = e.Y;
            m_MouseDownIndex = Value.AsInteger;
            if (UIControl.MouseControlStyle == MouseControlStyleSwitchSlider.ClickToGoto)
            {
                Value.AsInteger = GetNewIndex(e);
            }
            InternalOnMouseMove(e);
            return;
        }


        /// <summary>
        /// Only acts while the left button is held (IsMouseDown is set in InternalOnMouseLeft and
        /// cleared on mouse up).
        /// </summary>
        protected override void InternalOnMouseMove(MouseEventArgs e)
        {
            if (!IsMouseDown)
            {
                return;
            }
            if (IsMouseDown)
            {
                if (UIControl.MouseControlStyle == MouseControlStyleSwitchSlider.DragToDestination)
                {
                    int index;

                    // Every full item spacing moved upward adds one to the anchored index. With a
                    // 20 px spacing, moving up 45 px from index 1 gives 1 + 45 / 20 = 3. The inner
                    // Math.Max guards against an item count of 0 or 1.
                    index = m_MouseDownIndex + (m_MouseDownY - e.Y) / Math.Max(1, m_ScaleHeight / Math.Max(1, Items.Count - 1));
                    if (index < 0)
                    {
                        index = 0;
                    }
                    index = (index < Items.Count) ? index : Items.Count - 1;
                    if (Value.AsInteger != index)
                    {
                        Value.AsInteger = index;
                        // The anchor is reset only when the index actually changes, so small
                        // movements add up until a whole spacing has been crossed from the last
                        // step.
                        m_MouseDownY = e.Y;
                        m_MouseDownIndex = Value.AsInteger;
                    }
                }
            }

            // In ClickToGoto mode the pointer follows the cursor directly while the button is
            // held.
            if (UIControl.MouseControlStyle == MouseControlStyleSwitchSlider.ClickToGoto)
            {
                Value.AsInteger = GetNewIndex(e);
            }
            return;
        }

        protected override void InternalOnMouseUp(MouseEventArgs e)
        {
            IsMouseDown = false;
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
        }

        /// <summary>
        /// Returning true for the arrow, page, Home and End keys makes WinForms deliver them to the
        /// key handlers instead of using them for focus navigation.
        /// </summary>
        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData)
            {
                case Keys.Down:
                    return true;
                case Keys.Up:
                    return true;
                case Keys.PageUp:
                    return true;
                case Keys.PageDown:
                    return true;
                case Keys.Left:
                    return true;
                case Keys.Right:
                    return true;
                case Keys.Home:
                    return true;
                case Keys.End:
                    return true;
                default:
                    return base.IsInputKey(keyData);
            }
        }

        /// <summary>
        /// Up, Right and PageUp (+2) increase the index, Down, Left and PageDown (-2) decrease it,
        /// and Home and End jump to the ends. Any other key leaves Value untouched. An empty item
        /// list forces Value to -1.
        /// </summary>
        protected override void InternalOnKeyDown(KeyEventArgs e)
        {
            int index;

            if (UIControl.KeyboardEnabled == false)
            {
                return;
            }

            if (Items.Count == 0)
            {
                Value.AsInteger = -1;
                return;
            }
            
            index = Value.AsInteger;

            if (e.KeyCode == Keys.PageUp)
            {
                index += 2;
            }
            else
            if (e.KeyCode == Keys.Up)
            {
                index++;
            }
            else
            if (e.KeyCode == Keys.Right)
            {
                index++;
            }
            else
            if (e.KeyCode == Keys.PageDown)
            {
                index -= 2;
            }
            else
            if (e.KeyCode == Keys.Down)
            {
                index--;
            }
            else
            if (e.KeyCode == Keys.Left)
            {
                index--;
            }
            else
            if (e.KeyCode == Keys.Home)
            {
                index = 0;
            }
            else
            if (e.KeyCode == Keys.End)
            {
                index = Items.Count - 1;

            }
            else
            
            
            {
                return;
            }

            // Clamping after the step means PageUp on index 3 of 5 items lands on 4, not 5.
            if (index < 0)
            {
                index = 0;
            }
            if (index >= Items.Count)
            {
                index = Items.Count - 1;
            }
            Value.AsInteger = index;
        }

        /// <summary>
        /// Each wheel event moves by exactly one item whatever the size of Delta, upward for a
        /// positive Delta. With no items, the two clamps leave the index at -1.
        /// </summary>
        protected override void InternalOnMouseWheel(MouseEventArgs e)
        {
            int index;

            if (UIControl.MouseWheelEnabled == false)
            {
                return;
            }

            index = Value.AsInteger;

            if (e.Delta > 0)
            {
                index++;
            }
            else
            {
                index--;
            }
            if (index < 0)
            {
                index = 0;
            }
            if (index >= Items.Count)
            {
                index = Items.Count -1;
            }
            Value.AsInteger = index;
        }

        /// <summary>
        /// Re-raises Value's change notification with the control itself as sender, so subscribers
        /// see the SwitchSlider and not the internal ValueInteger.
        /// </summary>
        private void OnValueChanged(object sender, ValueIntegerEventArgs e)
        {
            if (ValueChanged != null)
            {
                ValueChanged(this, e);
            }
        }

        private void OnValueBeforeChange(object sender, ValueIntegerEventArgs e)
        {
            if (ValueBeforeChange != null)
            {
                ValueBeforeChange(this, e);
            }
        }

        /// <summary>
        /// Lays out the scale, draws the pointer at the selected item's position, then draws each
        /// item's marker and label, and finally the focus rectangle. The scale geometry computed
        /// here is stored in fields that the mouse handlers read later.
        /// </summary>
        protected override void DoPaint(PaintArgs p)
        {
            Rectangle slideRect;
            RectangleF textRect;
            int margin;
            int tempValue;
            int i;
            int textX;
            int textY;
            int pointerY;
            float textHeight;
            Point markerPoint;
            Font font;
            Color color;
            StringFormat stringFormat;
            SizeF textSize;

            m_InnerRect = p.DrawRectangleInt;
            margin = 0;

            // The vertical margin must fit half the pointer and half a line of either font at the
            // ends of the scale. With the default pointer height of 11, this term is ceil(5.5) + 2
            // = 8.
            margin = (int)Math.Max(margin, Math.Ceiling(Pointer.Height / 2f) + 2);

            textHeight = p.TextSize(ScaleDisplay.TextActiveFont).Height / 2f;
            margin = (int)Math.Max(margin, Math.Ceiling(textHeight) + 2);

            textHeight = p.TextSize(ScaleDisplay.TextInactiveFont).Height / 2f;
            margin = (int)Math.Max(margin, Math.Ceiling(textHeight) + 2);

            m_ScaleTop = (int) p.Top + margin;
            m_ScaleBottom = (int) p.Bottom - margin;
            m_ScaleHeight = m_ScaleBottom - m_ScaleTop;

            // The slide track sits 2 px in from the left edge, or 2 px in from the right edge when
            // the scale direction is not Left. It extends margin / 2 beyond the first and last
            // item positions.
            if (ScaleDisplay.Direction == SideDirection.Left)
            {
                slideRect = new Rectangle(2, m_ScaleTop - margin / 2, Pointer.Width, m_ScaleHeight + margin);
            }
            else
            {
                slideRect = new Rectangle((int) p.Right - 2 - Pointer.Width, m_ScaleTop - margin / 2, Pointer.Width, m_ScaleHeight + margin);
            }

            // Value is clamped only for drawing; the stored Value is not modified here.
            tempValue = Value.AsInteger;
            if (tempValue < 0)
            {
                tempValue = 0;
            }
            if (tempValue >= Items.Count)
            {
                tempValue = Items.Count - 1;
            }

            // A single item is drawn at the vertical centre. Otherwise item i sits at bottom - i *
            // height / (count - 1): with a height of 80 and 5 items, index 2 is drawn 40 px above
            // the bottom.
            if (Items.Count == 1)
            {
                pointerY = (m_ScaleTop + m_ScaleBottom) / 2;
            }
            else
            {
                pointerY = m_ScaleBottom - tempValue * m_ScaleHeight / (Items.Count - 1);
            }
            ((IPointerSlider)Pointer).Draw(p, slideRect, pointerY, IsMouseDown, ScaleDisplay.Direction);

            stringFormat = StringFormat.GenericTypographic;
            stringFormat.LineAlignment = StringAlignment.Near;
            stringFormat.Alignment = StringAlignment.Near;

            if (ScaleDisplay.Visible)
            {
                for (i = 0; i < Items.Count; i++)
                {
                    // The selected item is drawn with the active font and colour, and every other
                    // item with the inactive ones.
                    if (i == tempValue)
                    {
                        font = ScaleDisplay.TextActiveFont;
                        color = ScaleDisplay.TextActiveForeColor;
                    }
                    else
                    {
                        font = ScaleDisplay.TextInactiveFont;
                        color = ScaleDisplay.TextInactiveForeColor;
                    }

                    if (Items.Count >= 2)
                    {
                        textY = m_ScaleBottom - i * m_ScaleHeight / (Items.Count - 1);
                    }
                    else
                    {
                        textY = (m_ScaleTop + m_ScaleBottom) / 2;
                    }

                    textSize = p.Graphics.MeasureString(Items[i].Text, font, 0, stringFormat);
                    // Labels start just outside the slide track on the side given by Direction,
                    // and from there the layout works outward, away from the pointer.
                    if (ScaleDisplay.Direction == SideDirection.Left)
                    {
                        textX = slideRect.Right + 1;
                    }
                    else
                    {
                        textX = slideRect.Left - 1;
                    }

                    if (ScaleDisplay.Markers.Style != MarkerStyleLabel.None)
                    {
                        if (ScaleDisplay.Direction == SideDirection.Left)
                        {
                            // The marker centre is placed Margin + marker Size away from the track
                            // edge, so a marker of radius Size ends up Margin px clear of the
                            // track.
                            markerPoint = new Point(textX + ScaleDisplay.Margin + ScaleDisplay.Markers.Size, textY);
                        }
                        else
                        {
                            markerPoint = new Point(textX - ScaleDisplay.Margin - ScaleDisplay.Markers.Size, textY);
                        }
                        ((IScaleDiscreetMarker)ScaleDisplay.Markers).Draw(p, markerPoint, BackColor);

                        if (ScaleDisplay.Direction == SideDirection.Left)
                        {
                            // The text start is moved past the full marker width plus 1 px, so a
                            // label never overlaps its marker.
                            textX = textX + ScaleDisplay.Margin + 2 * ScaleDisplay.Markers.Size + 1;
                        }
                        else
                        {
                            textX = textX - ScaleDisplay.Margin - 2 * ScaleDisplay.Markers.Size - 1;
                        }
                    }

                    if (ScaleDisplay.Direction == SideDirection.Left)
                    {
                        // Labels are centred vertically on their item position. On the right-hand
                        // layout the label is placed by its right edge, so it grows away from the
                        // track.
                        textRect = new RectangleF(textX + ScaleDisplay.TextMargin, textY - textSize.Height / 2f, textSize.Width + 1, textSize.Height + 1);
                    }
                    else
                    {
                        textRect = new RectangleF(textX - ScaleDisplay.TextMargin - textSize.Width, textY - textSize.Height / 2f, textSize.Width + 1, textSize.Height + 1);
                    }
                    p.Graphics.DrawString(Items[i].Text, font, p.Brush(color), textRect, stringFormat);
                }
            }

            // The focus rectangle is drawn only when enabled in UIControl and the control actually
            // has focus.
            if (UIControl.FocusRectangleShow)
            {
                if (Focused)
                {
                    p.Reset();
                    p.DrawFocusRectangle(BackColor);
                }
            }
        }

        [Category("Solvonex")]
        [Description("UIControl properties")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public UIControlSwitchSlider UIControl
        {
            get { return m_UIControl; }
        }

        /// <summary>
        /// ShouldSerialize and Reset pairs follow the designer naming convention and hand the
        /// decision to each sub-object through ISubClassBase.
        /// </summary>
        private bool ShouldSerializeUIControl()
        {
            return ((ISubClassBase)UIControl).ShouldSerialize();
        }

        private void ResetUIControl()
        {
            ((ISubClassBase)UIControl).ResetToDefault();
        }


        private bool ShouldSerializeScaleDisplay()
        {
            return ((ISubClassBase)ScaleDisplay).ShouldSerialize();
        }

        private void ResetScaleDisplay()
        {
            ((ISubClassBase)ScaleDisplay).ResetToDefault();
        }

        [Category("Solvonex")]
        [Description("")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ScaleDisplayDiscreetLinear ScaleDisplay
        {
            get { return m_ScaleDisplay; }
        }

        private bool ShouldSerializeValue()
        {
            return ((ISubClassBase)Value).ShouldSerialize();
        }

        private void ResetValue()
        {
            ((ISubClassBase)Value).ResetToDefault();
        }

        [Category("Solvonex")]
        [Description("")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ValueInteger Value
        {
            get { return m_Value; }
            // The setter copies the integer into the existing ValueInteger instead of replacing
            // it, so the Changing and Changed subscriptions made in CreateObjects stay attached.
            set
            {
                m_Value.AsInteger = value.AsInteger;
            }
        }

        private bool ShouldSerializePointer()
        {
            return ((ISubClassBase)Pointer).ShouldSerialize();
        }

        private void ResetPointer()
        {
            ((ISubClassBase)Pointer).ResetToDefault();
        }

        [Category("Solvonex")]
        [Description("Pointer Properties.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PointerSlider Pointer
        {
            get { return m_Pointer; }
        }

        #endregion Properties, Methods, Events, and Delegates
    }
}
