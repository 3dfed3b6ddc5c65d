/*
 * Persists the settings of an AdjustableArrowCap through IPersistable. One Serialize routine
 * serves both saving and loading: each cap property is copied out, passed to the archive with a
 * default, and then written back to the cap. The parameterless constructor leaves AdjustableCap
 * null, so it must be set before Serialize runs.
 */
using System.Drawing.Drawing2D;
using SysaVo.ChartFX.Base;

namespace SysaVo.ChartFX.Annotation
{
	public sealed class SerializableArrowCap : IPersistable
	{
        internal AdjustableArrowCap AdjustableCap;

		public SerializableArrowCap()
		{
		}

		public SerializableArrowCap( AdjustableArrowCap adjustableArrow )
		{
            AdjustableCap = adjustableArrow;
		}

        void IPersistable.Serialize( bool saving,
            IPersistBase ar )
        {
            // Enum values use the archive overload that returns the result, which is cast back to
            // the enum type.
            AdjustableCap.BaseCap = (LineCap)ar.Serialize( "BaseCap",
                                AdjustableCap.BaseCap, LineCap.Triangle );

            // A property cannot be passed by ref, so a local carries the value to the archive and
            // back.
            float baseInset = AdjustableCap.BaseInset;
            ar.Serialize( "BaseInset", ref baseInset, 1f );
            AdjustableCap.BaseInset = baseInset;

            bool fillHead = AdjustableCap.Filled;
            ar.Serialize( "Filled", ref fillHead, true );
            AdjustableCap.Filled = fillHead;

            float heigth = AdjustableCap.Height;
            ar.Serialize( "Height", ref heigth, 5f );
            AdjustableCap.Height = heigth;

            float width = AdjustableCap.Width;
            ar.Serialize( "Width", ref width, 5f);
            AdjustableCap.Width = width;

            float middleInset = AdjustableCap.MiddleInset;
            ar.Serialize( "MiddleInset", ref middleInset, 0f );
            AdjustableCap.MiddleInset = middleInset;
            
            AdjustableCap.StrokeJoin = (LineJoin)ar.Serialize( "StrokeJoin",
                AdjustableCap.StrokeJoin, LineJoin.Miter );

            float widthScale = AdjustableCap.WidthScale;
            ar.Serialize( "WidthScale", ref widthScale, 1f );
            AdjustableCap.WidthScale = widthScale;
        }
	}
}
