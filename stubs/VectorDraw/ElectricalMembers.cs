// Stand-in for the VectorDraw members that 048 (Electrical: single-line, riser and short-circuit
// sketches, equipment symbols) calls: the angle constants the sketches write without a qualifier
// (PiD2, PIdiv2, HalfPI, PI3div2; pi itself comes from VelmeMex.Math) and vdMath.PI. In VectorDraw they sit in the VectorDraw.Geometry namespace
// as module members, so Visual Basic code that imports the namespace uses them bare; here they
// are a standard module for the same reason.
using Microsoft.VisualBasic.CompilerServices;

namespace VectorDraw.Geometry
{
    /// <summary>Angles in radians, usable unqualified from Visual Basic through Imports VectorDraw.Geometry.</summary>
    [StandardModule]
    public static class AngleConstants
    {
        /// <summary>π/2, a quarter turn.</summary>
        public const double PiD2 = System.Math.PI / 2;
        /// <summary>π/2, a quarter turn.</summary>
        public const double PIdiv2 = System.Math.PI / 2;
        /// <summary>π/2, a quarter turn.</summary>
        public const double HalfPI = System.Math.PI / 2;
        /// <summary>3π/2, three quarter turns.</summary>
        public const double PI3div2 = 3 * System.Math.PI / 2;
    }

    /// <summary>The mathematical constants the board-dimension sketches read as vdMath.PI.</summary>
    public static class vdMath
    {
        /// <summary>π.</summary>
        public const double PI = System.Math.PI;
    }
}
