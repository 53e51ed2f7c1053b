namespace Solvonex.Classes {

  using System;
  using System.Drawing;

  /// <summary>
  /// A bounding box that grows to hold every coordinate and rectangle added since Reset. A struct,
  /// so a field of this type is ready to use without being created.
  /// </summary>
  public struct DrawExtent {

    private bool m_Any;
    private float m_Left, m_Top, m_Right, m_Bottom;

    public void Reset() {
      m_Any = false;
      m_Left = m_Top = m_Right = m_Bottom = 0f;
    }

    public void AddX(float x) {
      if(!m_Any) {
        m_Left = m_Right = x;
        m_Top = float.MaxValue;
        m_Bottom = float.MinValue;
        m_Any = true;
      }
      m_Left = Math.Min(m_Left, x);
      m_Right = Math.Max(m_Right, x);
    }

    public void AddY(float y) {
      if(!m_Any) {
        m_Top = m_Bottom = y;
        m_Left = float.MaxValue;
        m_Right = float.MinValue;
        m_Any = true;
      }
      m_Top = Math.Min(m_Top, y);
      m_Bottom = Math.Max(m_Bottom, y);
    }

    public void Add(RectangleF rect) {
      AddX(rect.Left);
      AddX(rect.Right);
      AddY(rect.Top);
      AddY(rect.Bottom);
    }

    private float ExtentWidth {
      get { return (m_Any && m_Right >= m_Left) ? m_Right - m_Left : 0f; }
    }

    private float ExtentHeight {
      get { return (m_Any && m_Bottom >= m_Top) ? m_Bottom - m_Top : 0f; }
    }

    public int MaxWidth {
      get { return (int)Math.Ceiling(ExtentWidth); }
    }

    public int MaxHeight {
      get { return (int)Math.Ceiling(ExtentHeight); }
    }

    /// <summary>
    /// The centre moved by the amount that puts the extent in the middle of drawRectangle, so
    /// everything drawn around the centre fits the rectangle. For example, an extent from x 20 to
    /// 100 in a rectangle 0..100 wide (middle 50, extent middle 60) moves the centre 10 left.
    /// </summary>
    public Point GetNewCenterPoint(Point center, RectangleF drawRectangle) {
      if(!m_Any)
        return center;
      float Dx = (drawRectangle.Left + drawRectangle.Width / 2f) - (m_Left + m_Right) / 2f;
      float Dy = (drawRectangle.Top + drawRectangle.Height / 2f) - (m_Top + m_Bottom) / 2f;
      return new Point((int)Math.Round(center.X + Dx), (int)Math.Round(center.Y + Dy));
    }
  }
}
