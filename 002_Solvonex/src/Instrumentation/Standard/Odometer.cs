using System;
using System.ComponentModel;

namespace Solvonex.Instrumentation.Standard
{
    [Description("Odometer")]
    [DesignerAttribute(typeof(Solvonex.Design.OdometerDesigner))]
    [DefaultPropertyAttribute("Name")]
    [DefaultEvent("ValueChanged")]
#if Standard
    [System.Drawing.ToolboxBitmapAttribute(typeof(ToolboxBitmaps.Access), "Odometer.bmp")]
    [DesignerCategoryAttribute("code")]
    [LicenseProviderAttribute(typeof(SolvonexLicenseProviderStd))]
#endif
    public class Odometer : Solvonex.Classes.ControlBase
    {
#if Standard
        private System.ComponentModel.License m_License;
#endif

        Solvonex.Classes.ValueDouble m_Value;
        Solvonex.Classes.OdometerDigits m_Digits;
        Solvonex.Classes.OdometerTenths m_Tenths;
        private int m_LastAutoSizeHeight;

        #region Create/Destory

        public Odometer()
            : base()
        {
#if Standard
            m_License = System.ComponentModel.LicenseManager.Validate(typeof(Odometer), this);
#endif
            DoCreate();
        }

        ~Odometer()
        {
            Dispose(false);
        }

        protected override void Dispose(bool disposing)
        {
#if Standard
            if (m_License != null)
            {
                ((IDisposable)m_License).Dispose();
                m_License = null;
            }
#endif
            base.Dispose(disposing);
        }

        #endregion

        #region PlugIns

        protected override Design.PlugInStandard GetPlugIn()
        {
            return new Design.OdometerEditorPlugIn();
        }

        protected override string GetPlugInTitle()
        {
            return "Odometer";
        }

        #endregion

        #region Sub Classes

        protected override void CreateObjects()
        {
            m_Value = new Solvonex.Classes.ValueDouble();

            AddSubClass(Value);

            m_Digits = new Solvonex.Classes.OdometerDigits();
            AddSubClass(Digits);

            m_Tenths = new Solvonex.Classes.OdometerTenths();
            AddSubClass(Tenths);

            Value.Changing += new Delegates.ValueDoubleEventHandler(this.OnValueBeforeChange);
            Value.Changed += new Delegates.ValueDoubleEventHandler(this.OnValueChanged);
        }

        protected override void SetDefaults()
        {
            base.SetDefaults();

            m_LastAutoSizeHeight = 18;

            Digits.Count = 5;
            Digits.BackColor1 = System.Drawing.Color.White;
            Digits.BackColor2 = System.Drawing.Color.Empty;
            Digits.BackStyle = Solvonex.Types.OdometerBackStyle.Gradient;
            Digits.ForeColor = System.Drawing.Color.Empty;
            Digits.BorderColor = System.Drawing.Color.Transparent;

            Tenths.Count = 1;
            Tenths.BackColor1 = System.Drawing.Color.Gray;
            Tenths.BackColor2 = System.Drawing.Color.Empty;
            Tenths.BackStyle = Solvonex.Types.OdometerBackStyle.Gradient;
            Tenths.ForeColor = System.Drawing.Color.White;
        }

        #endregion

        #region AutoSize

        protected override System.Drawing.Size DefaultSize
        {
            get
            {
                return new System.Drawing.Size(93, 18);
            }
        }

        protected override System.Drawing.Size CalculateAutoSize(int innerWidth, int innerHeight)
        {
            double height = Font.GetHeight();
            double hshift = 1.5;

            int iheightshift = (int)(height * hshift);

            double dwidthshift = (Font.GetHeight() * 1.5);
            int iwidthshift = (int)(dwidthshift * Digits.Count);

            m_LastAutoSizeHeight = iheightshift;

            return new System.Drawing.Size(iwidthshift, iheightshift);
        }

        public override void LoadingEnd()
        {
            base.LoadingEnd();
            m_LastAutoSizeHeight = InnerRectangle.Height;
        }

        protected override void ManualSizeFixup(int innerWidth, int innerHeight)
        {
            if (AutoSize == false) return;

            if (m_LastAutoSizeHeight != innerHeight)
            {
                float NewValue = (innerHeight / (1.5f * Font.Height) * Font.Size);

                NewValue = (float)Math.Round(NewValue, 2);

                if (NewValue > 1f)
                {
                    string sFontName = Font.Name;
                    Font = new System.Drawing.Font(sFontName, NewValue);
                    m_LastAutoSizeHeight = innerHeight;
                }
            }
        }

        #endregion

        #region Property Changes

        protected override void PropertyChangedHook(object sender, string propertyName)
        {
            if (sender == Digits && propertyName == "Count")
            {
                DoAutoSize();
            }
            else if (sender == this && propertyName == "Font")
            {
                DoAutoSize();
            }
            else if (sender == Tenths && propertyName == "Count")
            {
                DoAutoSize();
            }

            base.PropertyChangedHook(sender, propertyName);
        }

        #endregion

        #region Events

        [CategoryAttribute("Solvonex")]
#if Standard
        public event Delegates.ValueDoubleEventHandler ValueChanged;
#endif // Standard

        [CategoryAttribute("Solvonex")]
#if Standard
        public event Delegates.ValueDoubleEventHandler ValueBeforeChange;
#endif // Standard

        #endregion

        #region Value

        private bool ShouldSerializeValue()
        {
            return ((Solvonex.Classes.ISubClassBase)Value).ShouldSerialize();
        }

        private void ResetValue()
        {
            ((Solvonex.Classes.ISubClassBase)Value).ResetToDefault();
        }

        [CategoryAttribute("Solvonex")]
        [DescriptionAttribute("")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Solvonex.Classes.ValueDouble Value
        {
            get { return m_Value; }
            set { m_Value.AsDouble = value.AsDouble; }
        }

        #endregion

        #region Digits Property

        private bool ShouldSerializeDigits()
        {
            return ((Solvonex.Classes.ISubClassBase)Digits).ShouldSerialize();
        }

        private void ResetDigits()
        {
            ((Solvonex.Classes.ISubClassBase)Digits).ResetToDefault();
        }

        [CategoryAttribute("Solvonex")]
        [DescriptionAttribute("")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Solvonex.Classes.OdometerDigits Digits { get { return m_Digits; } }

        #endregion

        #region Tenths Property

        private bool ShouldSerializeTenths()
        {
            return ((Solvonex.Classes.ISubClassBase)Tenths).ShouldSerialize();
        }

        private void ResetTenths()
        {
            ((Solvonex.Classes.ISubClassBase)Tenths).ResetToDefault();
        }

        [CategoryAttribute("Solvonex")]
        [DescriptionAttribute("")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Solvonex.Classes.OdometerTenths Tenths { get { return m_Tenths; } }

        #endregion

        #region Support Methods

        private void OnValueChanged(object sender, Solvonex.Classes.ValueDoubleEventArgs e)
        {
#if Standard
            if (ValueChanged != null)
                ValueChanged(this, e);
#endif // Standard
        }

        private void OnValueBeforeChange(object sender, Solvonex.Classes.ValueDoubleEventArgs e)
        {
#if Standard
            if (ValueBeforeChange != null)
                ValueBeforeChange(this, e);
#endif // Standard
        }

        private void DrawDigitBorders(Classes.PaintArgs p, float digitWidth)
        {
            System.Drawing.Pen pen = p.Pen(Digits.BorderColor);

            //outer borders
            p.Graphics.DrawLine(pen, p.Left, p.Top, p.Right, p.Top);
            p.Graphics.DrawLine(pen, p.Right, p.Top, p.Right, p.Bottom);
            p.Graphics.DrawLine(pen, p.Right, p.Bottom, p.Left, p.Bottom);
            p.Graphics.DrawLine(pen, p.Left, p.Bottom, p.Left, p.Top);

            //digit spacers
            for (int i = 0; i < Digits.Count; i++)
            {
                float xPos = p.Right - (float)i * digitWidth;
                p.Graphics.DrawLine(pen, xPos, p.Top, xPos, p.Bottom);
            }
        }

        private void DrawBackground(Classes.PaintArgs p, float digitWidth)
        {
            System.Drawing.Brush brush = null;

            //digits area
            p.Width = p.Width - Tenths.Count * digitWidth;
            if (Digits.BackStyle == Types.OdometerBackStyle.Gradient)
            {
                System.Drawing.RectangleF r = p.DrawRectangle;
                brush = new System.Drawing.Drawing2D.LinearGradientBrush(r,
                    Classes.PaintArgs.Darken1(Digits.BackColor2), Digits.BackColor1, 90);
                (brush as System.Drawing.Drawing2D.LinearGradientBrush).SetSigmaBellShape(0.5f, 1f);
            }
            else if (Digits.BackStyle == Types.OdometerBackStyle.Flat)
                brush = new System.Drawing.SolidBrush(Digits.BackColor1);
            if (brush != null)
            {
                p.FillRectangle(brush, p.DrawRectangle);
                brush.Dispose();
                brush = null;
            }
            p.Reset();

            if (Tenths.Count <= 0)
                return;

            //tenths area
            p.Left = p.Right - Tenths.Count * digitWidth;
            p.Width = Tenths.Count * digitWidth;
            if (Tenths.BackStyle == Types.OdometerBackStyle.Gradient)
            {
                System.Drawing.RectangleF r = p.DrawRectangle;
                brush = new System.Drawing.Drawing2D.LinearGradientBrush(r,
                    Classes.PaintArgs.Darken1(Tenths.BackColor2), Tenths.BackColor1, 90);
                (brush as System.Drawing.Drawing2D.LinearGradientBrush).SetSigmaBellShape(0.5f, 1f);
            }
            else if (Tenths.BackStyle == Types.OdometerBackStyle.Flat)
                brush = new System.Drawing.SolidBrush(Tenths.BackColor1);
            if (brush != null)
            {
                p.FillRectangle(brush, p.DrawRectangle);
                brush.Dispose();
                brush = null;
            }
        }

        #endregion

        #region DoPaint

        protected override void DoPaint(Classes.PaintArgs p)
        {
            if (Digits.Count < 1)
                return;

            p.Graphics.SetClip(p.DrawRectangle);

            float digitWidth = p.Width / (float)Digits.Count;

            System.Drawing.SizeF textSize = p.Graphics.MeasureString("0", Font);
            float textHeight = textSize.Height;
            float verticalOffset = p.Height / 2f + textHeight / 2f;

            //draw backgrounds
            DrawBackground(p, digitWidth);
            p.Reset();

            p.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit;
            System.Drawing.StringFormat sf = System.Drawing.StringFormat.GenericDefault;
            sf.Alignment = System.Drawing.StringAlignment.Center;
            sf.LineAlignment = System.Drawing.StringAlignment.Center;

            //the cells hold digits only, so a negative value shows its magnitude
            double digitVal = Math.Abs(Value.AsDouble) * Math.Pow(10, Tenths.Count);
            string s = ((int)digitVal).ToString(System.Globalization.CultureInfo.CurrentCulture);
            while (s.Length < Digits.Count)
                s = '0' + s;
            bool isShifting = true;

            //fraction of the lowest digit that is rolling over
            float offset = (float)Classes.Math2.Fraction(digitVal);

            for (int j = 0; j < Digits.Count; j++)
            {
                string nextStr = s.Substring(s.Length - 1 - j, 1);

                System.Drawing.RectangleF r = new System.Drawing.RectangleF(p.Right - (j + 1) * digitWidth, p.Top, digitWidth, p.Height);
                int digit = Convert.ToInt32(nextStr, System.Globalization.CultureInfo.CurrentCulture);
                string top, bottom;
                if (digit == 9)
                    top = "0";
                else
                    top = Convert.ToString(digit + 1, System.Globalization.CultureInfo.CurrentCulture);
                if (digit == 0)
                    bottom = "9";
                else
                    bottom = Convert.ToString(digit - 1, System.Globalization.CultureInfo.CurrentCulture);

                System.Drawing.Brush foregroundBrush = null;
                if (j < Tenths.Count)
                    foregroundBrush = p.Brush(Tenths.ForeColor);
                else
                    foregroundBrush = p.Brush(Digits.ForeColor);

                //a digit rolls only while every lower digit shows 9
                float shift;
                if (isShifting)
                    shift = verticalOffset * offset;
                else
                    shift = 0f;
                if (digit != 9)
                    isShifting = false;

                //digit stack: current digit with its neighbours above and below
                r.Offset(0, -shift);
                p.Graphics.DrawString(nextStr, Font, foregroundBrush, r, sf);
                r.Offset(0, -verticalOffset);
                p.Graphics.DrawString(bottom, Font, foregroundBrush, r, sf);
                r.Offset(0, 2f * verticalOffset);
                p.Graphics.DrawString(top, Font, foregroundBrush, r, sf);
            }
            p.Reset();
            DrawDigitBorders(p, digitWidth);
        } //end DoPaint()

    #endregion

    } //end class
} //end namespace
