// Stand-in for VectorDraw.Professional.Constants (the VectorDraw CAD engine's enumerations).
// Member names are those the project's code uses; several names share one value.
namespace VectorDraw.Professional.Constants
{
    /// <summary>
    /// Several names share one value here, so Enum.ToString or Enum.GetName for such a value may
    /// give any one of its aliases. Code should compare values, not names.
    /// </summary>
    public enum VdConstLineWeight
    {
        ByLayer = -1,
        LW_ByLayer = -1,
        Lw_Default = -3,
        vdLnWtByLwDefault = -3,
        vdLwByDefault = -3,
        ByBlock = -2,
        kLnWt000 = 0,
        lnWt000 = 0,
        Lw000 = 0,
        LW_0 = 0,
        lw_00 = 0,
        lw_000 = 0,
        vdLineWeight_000 = 0,
        vdLnWt000 = 0,
        VdLnW_0 = 0,
        vdLw00 = 0,
        vdLw000 = 0,
        vdLW_0 = 0,
        VD_LW_0 = 0,
        WD_000mm = 0,
        WEIGHT_000 = 0,
        WT0 = 0,
        LW_20 = 20,
        WT20 = 20,
        Lw030 = 30,
        LW_30 = 30,
        vdLw30 = 30,
        LW_40 = 40,
        Lw050 = 50,
        LW_50 = 50,
        vdLw50 = 50,
        LW_60 = 60,
        vdLnWt070 = 70,
        LW_80 = 80,
        WT80 = 80,
        kLnWt100 = 100,
        lnWt100 = 100,
        LW_100 = 100,
        VdLnWt100 = 100,
        vdLw100 = 100,
        VdLW_100 = 100,
        WD_100mm = 100,
        WEIGHT_100 = 100,
        LW_120 = 120,
        lnWt200 = 200,
        lw_200 = 200,
        VdLnWt200 = 200,
        vdLw200 = 200,
        vdLw211 = 211,
    }
    public enum VdConstHorJust
    {
        VdTextHorLeft = 0,
        vdHorLeft = 0,
        VdLeft = 0,
        VdTextHLeft = 0,
        vdTextHorJustifyLeft = 0,
        VdTextHorJustLeft = 0,
        VdTextJustLeft = 0,
        VdTextHorCenter = 1,
        vdAlignCenter = 1,
        VdhjCenter = 1,
        VdTextAlignCenter = 1,
        VdTextHCenter = 1,
        VdTextHorCenterJust = 1,
        VdTextHorJustCenter = 1,
        VdTextJustCenter = 1,
        VdTextJustHCenter = 1,
        VdTextHorRight = 2,
        vdHorRight = 2,
        VdTextHorAligned = 3,
        VdTextHorMid = 4,
        vdHorMiddle = 4,
        VdMiddleHor = 4,
        VdTextHJustMiddle = 4,
        VdTextJustMiddle = 4,
        VdTextHorFit = 5,
    }
    public enum VdConstVerJust
    {
        VdTextVerBaseLine = 0,
        VdTextJustBaseLine = 0,
        VdTextVBaseline = 0,
        VdTextVerBase = 0,
        VdTextVerJustBaseline = 0,
        VdTextVerNormal = 0,
        VdTextVerBottom = 1,
        VdTextAlignBot = 1,
        VdTextJustBottom = 1,
        VdTextVBottom = 1,
        VdTextVerBotom = 1,
        vdVerBot = 1,
        VdTextVerCen = 2,
        VdCenter = 2,
        VdTextAlignMid = 2,
        VdTextAlignMiddle = 2,
        VdTextJustVCenter = 2,
        VdTextJustVMiddle = 2,
        VdTextVCenter = 2,
        VdTextVCtrVert = 2,
        VdTextVerCenterAlign = 2,
        vdTextVerHalf = 2,
        VdTextVerHalfCenterJust = 2,
        VdTextVerJustMid = 2,
        vdTextVerMid = 2,
        VdTextVJustMiddle = 2,
        vdVerCentered = 2,
        vdVerMid = 2,
        VdvjMiddle = 2,
        VdTextVerTop = 3,
        Top = 3,
        VdTextAlignTOP = 3,
        VdTextJustTop = 3,
        VdTextVerJustTop = 3,
        VdTextVTop = 3,
        VdTop = 3,
        VdTopVer = 3,
        vdVerTop = 3,
        VdTextVerSuperiore = 3,
    }
    public enum VdConstFill
    {
        VdFillModeOutlines = 0,
        VdFillModeSolid = 1,
        vdFillSolid = 1,
        VdFillModeHatch = 2,
        VdFillModeHatchDiagCross = 3,
        vdFillCrossLined = 3,
        vdFillSingleLined = 4,
        VdFillModePattern = 5,
        VdFillModeImage = 6,
    }
    public enum VdConstPlineFlag
    {
        PlFlagOPEN = 0,
        PlineOpen = 0,
        VdPlineFlagOpen = 0,
        VD_OPEN = 0,
        PlFlagCLOSE = 1,
        VdPlineClosed = 1,
        VdPLineFlagClosed = 1,
        vdPLINE_CLOSED = 1,
        VD_CLOSED = 1,
    }
    public enum VdConstInters
    {
        VdIntOnBothOperands = 0,
        VdIntExtendThis = 1,
        VdIntExtendArg = 2,
        VdIntExtendBoth = 3,
        VdIntEx = 3,
    }
    public enum VdConstDimType
    {
        dimRotatedHorizontal = 0,
        VdDimRotate = 0,
        dimRotatedVertical = 1,
        dim_Aligned = 2,
        dimAligned = 2,
    }
    public enum VdConstLayer
    {
        // The products' 3-D previews pass NormalLt as their length unit and build in metres
        // (RadiatorModel's body is Length / 1000): Units.Length.meter (801), not mm taken as m.
        NormalLt = 801,
        Locked = 1,
        Frozen = 2,
    }
    public enum VdConstPerspectiveMod
    {
        PerspectOFF = 0,
        PerspectON = 1,
    }
    /// <summary>
    /// These values differ from the members of the same name in VdConstVerJust (VdTextVerTop is 1
    /// here and 3 there), so casting between the two enums changes the meaning.
    /// </summary>
    public enum VdConstDimTextVerJust
    {
        VdTextVerCenter = 0,
        VdTextVerTop = 1,
    }
    [System.Flags]
    public enum VdConstImg
    {
        ShowImage = 1,
        ShowOnScreen = 2,
        VdImgShowFirst = 4,
        VdImgShowOutLine = 8,
    }

    /// <summary>The engine's named colours (indexes into its palette).</summary>
    public enum VdConstColor
    {
        PaleYellow = 2,
    }

    /// <summary>Shared numeric constants.</summary>
    public static class Constants
    {
        public const int vdLineTypeContinuous = 0;
    }
}
