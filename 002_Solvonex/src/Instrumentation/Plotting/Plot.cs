using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;

using Solvonex.Classes;

namespace Solvonex.Instrumentation.Plotting
{
	/// <summary>
	/// A plot of data channels against X and Y axes. Its parts are held in collections: Labels dock
	/// at the top, Legends at the right, XAxes at the bottom and YAxes at the left, and the first
	/// of DataViews fills the rest. Every channel is drawn against the first X and the first Y
	/// axis, which are looked up when painting, so parts may be added in any order. The first X
	/// axis follows the newest x added to a channel, so the last Span of a running time stays in
	/// view.
	/// </summary>
	[Description("Plot")]
	[DesignerCategory("code")]
	[DefaultProperty("Name")]
	[LicenseProvider(typeof(Solvonex.Instrumentation.Standard.SolvonexLicenseProviderStd))]
	public class Plot : ControlBase
	{
		#region Private Members
		System.ComponentModel.License m_License;

		PlotChannelCollection m_Channels;
		PlotDataCursorCollection m_DataCursors;
		PlotDataViewCollection m_DataViews;
		PlotLabelCollection m_Labels;
		PlotLegendCollection m_Legends;
		PlotXAxisCollection m_XAxes;
		PlotYAxisCollection m_YAxes;

		/// <summary>
		/// The data view of the last paint, in the inner coordinates the mouse handlers get. The
		/// tests read it.
		/// </summary>
		internal RectangleF m_ViewRectangle;
		bool m_CursorVisible;
		PointF m_CursorPoint;

		/// <summary>
		/// Space kept free along the edges of the control, in pixels.
		/// </summary>
		const int Margin = 4;

		/// <summary>
		/// Colours of channels that have none set, by their place in Channels.
		/// </summary>
		static readonly Color[] m_AutoColors = new Color[] {
			Color.Red, Color.Lime, Color.Yellow, Color.Cyan, Color.Magenta, Color.Orange,
			Color.DodgerBlue, Color.White, Color.HotPink, Color.SpringGreen, Color.Gold, Color.Violet };
		#endregion

		#region Constructors
		public Plot()
			: base()
		{
			// Validate throws if no valid license is found, so construction stops before DoCreate
			// builds any objects.
			m_License = LicenseManager.Validate(typeof(Plot), this);
			DoCreate();
		}

		protected override void Dispose(bool disposing)
		{
			// Clearing the field after disposing keeps a second Dispose call from disposing the
			// license again.
			if (m_License != null)
			{
				m_License.Dispose();
				m_License = null;
			}
			base.Dispose(disposing);
		}
		#endregion

		#region Protected Methods
		protected override void CreateObjects()
		{
			m_Channels = new PlotChannelCollection(this);
			m_DataCursors = new PlotDataCursorCollection(this);
			m_DataViews = new PlotDataViewCollection(this);
			m_Labels = new PlotLabelCollection(this);
			m_Legends = new PlotLegendCollection(this);
			m_XAxes = new PlotXAxisCollection(this);
			m_YAxes = new PlotYAxisCollection(this);
		}

		protected override Size DefaultSize
		{
			get { return new Size(400, 250); }
		}
		#endregion

		#region Collections
		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PlotChannelCollection Channels { get { return m_Channels; } }

		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PlotDataCursorCollection DataCursors { get { return m_DataCursors; } }

		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PlotDataViewCollection DataViews { get { return m_DataViews; } }

		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PlotLabelCollection Labels { get { return m_Labels; } }

		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PlotLegendCollection Legends { get { return m_Legends; } }

		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PlotXAxisCollection XAxes { get { return m_XAxes; } }

		[Category("Solvonex")]
		[Description("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PlotYAxisCollection YAxes { get { return m_YAxes; } }
		#endregion

		#region Channel data
		/// <summary>
		/// The colour of a channel that has none set, by its place in Channels.
		/// </summary>
		internal Color ChannelColorAuto(PlotChannelTrace channel)
		{
			int Index = Math.Max(0, m_Channels.IndexOf(channel));
			return m_AutoColors[Index % m_AutoColors.Length];
		}

		/// <summary>
		/// A channel got a point at x. When x passes the right end of the first X axis, the axis
		/// moves on so that x is at its right end, keeping its Span. The repaint waits for the next
		/// idle paint, so adding points needs no window handle.
		/// </summary>
		internal void ChannelDataAdded(double x)
		{
			if (m_XAxes.Count > 0)
			{
				PlotXAxis Axis = m_XAxes[0];
				if (x > Axis.Min + Axis.Span)
					Axis.Min = x - Axis.Span;
			}
			Invalidate();
		}
		#endregion

		#region Painting
		/// <summary>
		/// The visible docked parts of one side, from the edge inwards: by DockOrder, and in the
		/// order they were added where DockOrder is equal.
		/// </summary>
		static List<T> Docked<T>(IEnumerable items) where T : PlotDockObject
		{
			return items.Cast<T>().Where(v => v.Visible).OrderBy(v => v.DockOrder).ToList();
		}

		/// <summary>
		/// Labels take bands at the top and legends at the right, then the axes take bands below and
		/// left of what remains, which is the data view. The data view is filled, the axes drawn
		/// along it, and the channels and data cursor drawn clipped to it.
		/// </summary>
		protected override void DoPaint(PaintArgs p)
		{
			Graphics g = p.Graphics;
			RectangleF R = p.DrawRectangle;
			R.Inflate(-Margin, -Margin);

			foreach (PlotLabelBasic Caption in Docked<PlotLabelBasic>(m_Labels))
			{
				float H = Caption.GetRequiredHeight(g);
				Caption.Draw(p, new RectangleF(R.Left, R.Top, R.Width, H));
				R.Y += H;
				R.Height -= H;
			}

			foreach (PlotLegendBasic Legend in Docked<PlotLegendBasic>(m_Legends))
			{
				float W = Legend.GetRequiredWidth(g, m_Channels);
				if (W <= 0)
					continue;
				Legend.Draw(p, new RectangleF(R.Right - W, R.Top, W, R.Height), m_Channels);
				R.Width -= W + Margin;
			}

			List<PlotXAxis> XList = Docked<PlotXAxis>(m_XAxes);
			List<PlotYAxis> YList = Docked<PlotYAxis>(m_YAxes);
			float[] XDepth = new float[XList.Count];
			for (int i = 0; i < XList.Count; i++)
			{
				XDepth[i] = XList[i].GetRequiredDepth(g, R.Width);
				R.Height -= XDepth[i];
			}
			float[] YDepth = new float[YList.Count];
			for (int i = 0; i < YList.Count; i++)
			{
				YDepth[i] = YList[i].GetRequiredDepth(g, R.Height);
				R.X += YDepth[i];
				R.Width -= YDepth[i];
			}
			m_ViewRectangle = R;
			if (R.Width <= 0 || R.Height <= 0)
				return;

			if (m_DataViews.Count > 0)
				m_DataViews[0].Draw(p, R);

			// The innermost axis is the last in the docked order.
			float Y = R.Bottom;
			for (int i = XList.Count - 1; i >= 0; i--)
			{
				XList[i].Draw(p, new RectangleF(R.Left, Y, R.Width, XDepth[i]), R);
				Y += XDepth[i];
			}
			float X = R.Left;
			for (int i = YList.Count - 1; i >= 0; i--)
			{
				YList[i].Draw(p, new RectangleF(X - YDepth[i], R.Top, YDepth[i], R.Height), R);
				X -= YDepth[i];
			}

			PlotXAxis XAxis = m_XAxes.Count > 0 ? m_XAxes[0] : null;
			PlotYAxis YAxis = m_YAxes.Count > 0 ? m_YAxes[0] : null;
			GraphicsState State = g.Save();
			g.SetClip(R, CombineMode.Intersect);
			if (XAxis != null && YAxis != null)
				for (int i = 0; i < m_Channels.Count; i++)
					if (m_Channels[i].Visible)
						m_Channels[i].Draw(p, R, XAxis, YAxis);
			if (m_CursorVisible)
				for (int i = 0; i < m_DataCursors.Count; i++)
					if (m_DataCursors[i].Visible)
						m_DataCursors[i].Draw(p, R, m_CursorPoint, XAxis, YAxis);
			g.Restore(State);
		}
		#endregion

		#region Data cursor
		/// <summary>
		/// The data cursors show while the mouse is over the data view and follow it.
		/// </summary>
		protected override void InternalOnMouseMove(MouseEventArgs e)
		{
			bool Show = m_DataCursors.Count > 0 && m_ViewRectangle.Contains(e.X, e.Y);
			if (Show || m_CursorVisible)
			{
				m_CursorVisible = Show;
				m_CursorPoint = new PointF(e.X, e.Y);
				Invalidate();
			}
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			if (m_CursorVisible)
			{
				m_CursorVisible = false;
				Invalidate();
			}
		}
		#endregion
	}
}
