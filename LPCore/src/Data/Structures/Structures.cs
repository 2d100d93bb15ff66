/*
 * Declares the plain value types that the rest of LPCore passes around to describe pins, holes,
 * shapes, dimensions, tolerance specs and error or warning flags. None of them has methods or
 * constructors, so every field starts at its default (false, 0 or null). Paired values such as H
 * and halfH, or D and R, are not kept in step by the structs themselves. Larger structs nest
 * smaller ones by value: sArt holds sLoc, sSize, sRect, sLine, sPoly, sCirc, sText and sThrml
 * inline, so assigning one copies all nested fields. The arrays in sFid, sPoly and sLandRef are
 * references, so copies of those structs share the same array.
 */
using System;
using System.Drawing;

namespace LPCore.Data.Structures
{
    /// <summary>
    /// Each bool flags one error condition and text carries the message; a default instance has
    /// every flag false and text null.
    /// </summary>
    public struct sLandErr   //  LandPAD ERror
    {
        public string text;
        public bool ZeroPad;
        public bool PadSpace;
        public bool ImpossibleDim;

    }

    public struct sLandWarn   //  LandPAD WARNing
    {
        public string text;
        public bool Trim4Crnr;
        public bool Trim4Body;
        public bool Trim4Tab;
        public bool Trim4G;
        public bool TrimSide;
        public bool TrimPphy;
        public bool Trim4Obl;
        public bool Trim4D;
        public bool Trim4M;
        public bool TrimRadius;
        public bool MtdHeightMin;
        public bool MtdHeightMax;
        public bool PadShapeChanged;
        public bool WebsRemoved;
        /// <summary>
        /// Verify and MinRing are strings rather than flags, so they start as null, not false.
        /// </summary>
        public string Verify;
        public bool SilkOtl;
        public bool HasRndRect;
        public bool HasDRect;
        public string MinRing;
        public bool TabWeb;
    }

    //---------------------------
    public struct sCmnt
    {
        public string View;
        /// <summary>
        /// Plain int here, unlike sArt.iLyr which is a LayerNumber; moving a value between them
        /// needs a cast, e.g. (LayerNumber)0 is Top.
        /// </summary>
        public int iLyr;
        public sLoc Origin;
        public string Value;
        public string Justify;
        public string Align;
    }
    //---------------------------
    public struct sCirc
    {
        public sLoc Loc;
        /// <summary>
        /// D and R are separate fields; setting D to 2.0 leaves R at 0 until it is assigned too,
        /// since nothing here derives one from the other.
        /// </summary>
        public double D;
        public double R;
        public double StartAngle;
        public double Sweep;
    }
    //---------------------------
    public struct sCircAntiPad
    {
        public double D;
        public double R;
        public double StartAngle;
        public double Sweep;
    }
    //--------------------------
    public struct sDimMod
    {
        public string Top;
        public string Side;
        public string Front;
        public string Up;
        public string Dn;
        public string Lt;
        public string Rt;
        public string UpLt;
        public string UpRt;
        public string DnLt;
        public string DnRt;
        public string H;
        public string V;
        public string A;
    }
    //--------------------------
    public struct sDimPt
    {
        public string View;
        public int iLyr;
        public sLoc PtA;
        public sLoc PtB;
        public string Extend;
        public string Orient;
        public string Value;
        public double Align;
        /// <summary>
        /// System.Drawing.PointF stores float X and Y, so a double taken from an sLoc loses
        /// precision here; StartAngle and Sweep below are float too, unlike the double arc fields
        /// of sCirc.
        /// </summary>
        public PointF Origin;
        public string Offset;
        public bool ForceOut;
        public float StartAngle;
        public float Sweep;
    }
    //--------------------------    
    public struct sFid
    {
        public string Name;
        public string StkName;
        /// <summary>
        /// Array field: copying an sFid copies only the reference, so both copies share and can
        /// change the same sArt elements.
        /// </summary>
        public sArt[] Art;
        public sLoc Loc;
        public double Land;
        public double Mask;
        public double KpOut;
        public string Shape;
        public int Rot;
        public double BGAAdd;
        public double QFPAdd;
    }
    //--------------------------
    public struct sHole
    {
        public double DX;
        public double DY;
        public bool Plate;
    }
    //--------------------------
    public struct sLine
    {
        public sLoc Startpoint;
        public sLoc Endpoint;
        public double Len;
        public bool Valid;
    }

    //--------------------------
    public struct sLoc
    {
        /// <summary>
        /// A default sLoc reads as (0,0) with Valid false, so code that tests only X and Y cannot
        /// tell it from a point set at the origin.
        /// </summary>
        public bool Valid;
        public double X;
        public double Y;

    }
    //--------------------------
    public struct sPin
    {
        public string Name;
        public sLoc Loc;
        public int iStk;
        public int Rot;
        public sHole Hole;
        public bool bShow;
        public int iShow;
        public bool IsSelected;
        public int Map;
    }
    //--------------------------
    public struct sPoly
    {
        public bool Closed;
        /// <summary>
        /// Null by default; Closed is its own flag and is not derived from whether the last segment
        /// ends where the first one starts.
        /// </summary>
        public sPlySgmnt[] Segments;
    }
    //--------------------------
    public struct sPlySgmnt
    {
        /// <summary>
        /// Each segment carries both a Line and a Circ, and the struct stores both whatever Type
        /// holds.
        /// </summary>
        public string Type;
        public sLine Line;
        public sCirc Circ;

    }
    //--------------------------
    public struct sRect
    {
        public sLoc Loc;
        public sSize size;
        /// <summary>
        /// Separate from Loc.Valid, so a rect can be marked valid while its own Loc is not.
        /// </summary>
        public bool Valid;
    }
    //--------------------------
    public struct sSize
    {
        /// <summary>
        /// halfH, halfW and Ratio are stored, not computed: after H = 4 and W = 2 they stay 0 until
        /// assigned.
        /// </summary>
        public double H;
        public double W;
        public double halfH;
        public double halfW;
        public double Ratio;
        public double Hmax;
        public double Hmin;
        public double Wmax;
        public double Wmin;
    }
    //--------------------------
    public struct sSpec
    {
        /// <summary>
        /// All seven values are independent fields; with min 1.0, nom 1.2 and max 1.4 set, range,
        /// plus, minus and half still read 0 until assigned.
        /// </summary>
        public double min;
        public double nom;
        public double max;
        public double range;
        public double plus;
        public double minus;
        public double half;
    }
    //--------------------------
    public struct sStack
    {
        public string Pins;
        public string Name;
        public string Sym;
    }
    //--------------------------
    public struct sText
    {
        public string Value;
    }
    //--------------------------
    public struct sThrml
    {
        public double IDX;
        public double IDY;
        public double ODX;
        public double ODY;
        public double SpokeAng;
        public double SpokeW;
        public int NoSpokes;
    }

    //--------------------------
    public struct sArt
    {
        public string View;
        public string Type;
        /// <summary>
        /// Enum-typed, so default(sArt) places the art on LayerNumber.Top, the enum's zero value.
        /// </summary>
        public LayerNumber iLyr;
        public int iPin;
        public string ArtType;
        public sLoc Origin;
        public sSize Size;
        public Boolean Filled;
        public bool Centroid;
        public int Rot;
        /// <summary>
        /// Rect, Line, PolyLine, Circ, Text and Thrml are all stored inline at once; the struct
        /// itself does not link any of them to Type or ArtType.
        /// </summary>
        public sRect Rect;
        public sLine Line;
        public sPoly PolyLine;
        public sCirc Circ;
        public sText Text;
        public sThrml Thrml;
        public double Antipad;

        /// <summary>
        /// Defaults to WireFrame_e, the first member of the nested enum, when not assigned.
        /// </summary>
        public EntityRepresentationType_e eEntityRepresentationType;

        public enum EntityRepresentationType_e
        {
            WireFrame_e,
            Shape_e
        }

    }
    //--------------------------
    public struct sThruHole
    {
        public double X;
        public double Y;
        public double CornerRad;
        public double IPX;
        public double IPY;
        public double MX;
        public double MY;
        public double KOX;
        public double KOY;
        /// <summary>
        /// Nested by value, so Hole.Plate and the outer Plate field below are separate and can
        /// differ.
        /// </summary>
        public sHole Hole;
        public double ThODX;
        public double ThODY;
        public double ThIDX;
        public double ThIDY;
        public double APX;
        public double APY;
        public double SpokeW;
        public double SpokeAng;
        /// <summary>
        /// double here but int in sThrml; copying into sThrml.NoSpokes needs an explicit cast,
        /// which truncates, e.g. 4.9 becomes 4.
        /// </summary>
        public double NoSpokes;
        public bool Plate;
    }
    //--------------------------
    public struct sLandDimens
    {
        public double PitchCol;
        public double PitchRow;
        public double Pitch;
        public double VE;
        public double H;
        /// <summary>
        /// Each half field sits beside its base value as its own storage; nothing in this struct
        /// recomputes halfX1 when X1 changes.
        /// </summary>
        public double X1;
        public double halfX1;
        public double X2;
        public double halfX2;
        public double Y1;
        public double halfY1;
        public double Y2;
        public double halfY2;
        public double C1;
        public double halfC1;
        public double C2;
        public double halfC2;
        public double R1;
        public double R2;
        public double halfR1;
        public double halfR2;
        public double V1;
        public double V2;
        public double halfV1;
        public double halfV2;
        public double DX1;
        public double DY1;
        public double halfDX1;
        public double halfDY1;
        public double ThODX1;
        public double ThODY1;
        public double ThIDX1;
        public double ThIDY1;
        public double APX1;
        public double APY1;
        public double SpokeW1;
        public double IPX1;
        public double IPY1;
        public double KOX1;
        public double KOY1;
        public double MX1;
        public double MY1;
        public double MDX1;
        public double MDY1;
        public double MThODX1;
        public double MThODY1;
        public double MThIDX1;
        public double MThIDY1;
        public double MAPX1;
        public double MAPY1;
        public double MSpokeW1;
        public double MIPX1;
        public double MIPY1;
        public double KDX1;
        public double KDY1;
        public double KAPX1;
        public double KAPY1;
        public double KDX2;
        public double KDY2;
        public double KAPX2;
        public double KAPY2;
        /// <summary>
        /// Each sSpec member carries its own min, nom, max and derived values, copied along when an
        /// sLandDimens is assigned.
        /// </summary>
        public sSpec MatlCond;
        public sSpec Toe;
        public sSpec Heel;
        public sSpec Side;
        public sSpec Pphy1;
        public sSpec Pphy2;
        public double Gmin;
        public double Gtmin;
        public double G1min;
        public double Z1max;
        public double G2min;
        public double Z2max;
        public double GXmin;
        public double GYmin;
    }
    //--------------------------
    public struct sLandRef
    {
        public string SWVer;
        public string BldDate;
        public double C1;
        public double C2;
        public double X1;
        public double X2;
        public double Y1;
        public double Y2;
        public double DX1;
        public double DY1;
        public double ThODX1;
        public double ThODY1;
        public double ThIDX1;
        public double ThIDY1;
        public double APX1;
        public double APY1;
        public double SpokeW1;
        public double DX2;
        public double DY2;
        public double ThODX2;
        public double ThODY2;
        public double ThIDX2;
        public double ThIDY2;
        public double APX2;
        public double APY2;
        public double SpokeW2;
        public double V1;
        public double V2;
        /// <summary>
        /// The only array field in sLandRef; it stays null until assigned and is shared between
        /// copies of the struct.
        /// </summary>
        public sStack[] Stacks;
        public string FidName;
        public int ErrCode;
    }

}
