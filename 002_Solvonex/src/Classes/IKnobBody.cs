namespace Solvonex.Classes
{
    using System;
    using System.Drawing;


    /// <summary>
    /// The knob body inteface base.
    /// </summary>
    public interface IKnobBody : ISubClassBase
    {
        int RadiusEdge { get; }
        /// <summary>
        /// Draws at centerPoint and is told whether the mouse is down.
        /// </summary>
        void Draw(PaintArgs p, Point centerPoint, Boolean mouseDown);
    }
}
