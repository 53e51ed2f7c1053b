using System.Drawing;
using Solvonex.Classes;

namespace Solvonex.Instrumentation.Standard
{
	public partial class SwitchToggle
	{
		/// <summary>
		/// Places the lever, Switch.Height percent of the height tall, at the top while Value is
		/// false (off) and at the bottom while it is true (on); the program labels its toggles OFF
		/// above and ON below. m_SwitchDestRect is the lever's place in the other position, and
		/// m_DragDestRect the part of the switch beyond the lever that a drag must reach to toggle.
		/// </summary>
		private void CalcRects(PaintArgs p)
		{
			float height = p.Height * Switch.Height / 100f;
			RectangleF top = new RectangleF(p.Left, p.Top, p.Width, height);
			RectangleF bottom = new RectangleF(p.Left, p.Bottom - height, p.Width, height);

			m_SwitchRect = Value.AsBoolean ? bottom : top;
			m_SwitchDestRect = Value.AsBoolean ? top : bottom;
			m_DragDestRect = Value.AsBoolean ? RectangleF.FromLTRB(p.Left, p.Top, p.Right, bottom.Top) : RectangleF.FromLTRB(p.Left, top.Bottom, p.Right, p.Bottom);
		}
	}
}
