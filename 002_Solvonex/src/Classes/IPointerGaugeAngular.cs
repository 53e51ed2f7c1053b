namespace Solvonex.Classes
{
    using System.Windows.Forms;

    using Solvonex;
    using Solvonex.Types;
    using Solvonex.Design;

    /// <summary>
    /// The angular gauge pointer interface.
    /// </summary>   
    public interface IPointerGaugeAngular : ISubClassBase
    {
        /// <summary>
        /// Draws using the given paint arguments, angular display and angular range.
        /// </summary>
        void Draw(PaintArgs p, IScaleDisplayAngular display, IScaleRangeAngular range);
    }
}
