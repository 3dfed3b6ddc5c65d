/*
 * Holds a list of annotation objects and applies each operation (invalidate, set attribute, move,
 * paint, ghost paint, flip, rotate, resize, arrange) to every member in list order with the same
 * arguments, so the group acts like one object. Every element is cast to AnnotationObject, so
 * anything else in the list makes the cast throw. Reading an attribute looks only at the first
 * member. Bounds are the union of the members that are visible.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using SysaVo.ChartFX.Base;

namespace SysaVo.ChartFX.Annotation
{
	/// <summary>
	///		List of AnnotationObject instances.
	/// </summary>
	///
    [Serializable]
    internal class AnnotationGroup : AnnotationListBase
    {
		public AnnotationGroup() : base()
		{}

        internal void Invalidate()
        {
            IEnumerator e = GetEnumerator();

            while( e.MoveNext() )
            {
                AnnotationObject o = (AnnotationObject)e.Current;
                o.InvalidateObj();
            }
        }

        internal object GetStdAttr( StdAttr stdAttr, int index )
        {
            // The group's value is the first member's value alone; other members may hold
            // different values for the same attribute.
            AnnotationObject o = (AnnotationObject)((IList)this)[0];
            return( o.GetStdAttr( stdAttr, index ) );
        }

        internal void SetStdAttr( StdAttr stdAttr, int index, object inObj )
        {
            IEnumerator e = GetEnumerator();
            while( e.MoveNext() )
            {
                AnnotationObject o = (AnnotationObject)e.Current;
                o.SetStdAttr( stdAttr, index, inObj );
            }
        }

        /// <summary>
        /// A hidden member adds nothing to the result, and an empty or fully hidden group returns
        /// Rectangle.Empty. For example, visible (0,0,10,10), a hidden member, and visible
        /// (20,5,10,10) give (0,0,30,15).
        /// </summary>
        internal Rectangle GetBounds()
        {
            Rectangle nRect = new Rectangle(), r = Rectangle.Empty;
            foreach(AnnotationObject annObj in this)
            {
                if( ! annObj.Visible )
                    continue;
                nRect = annObj.Bounds;

                // An empty accumulator means nothing has been collected yet, so the first visible
                // bounds are taken as they are rather than joined with the zero rectangle at the
                // origin.
                if( r.IsEmpty )
                    r = nRect;
                else
                    r = Rectangle.Union( r, nRect );
            }
            return( r );
        }
        internal void Move( int dx, int dy, bool update )
        {
            IEnumerator e = GetEnumerator();
            while( e.MoveNext() )
            {
                AnnotationObject o = (AnnotationObject)e.Current;
                o.Move( dx, dy, update );
            }
        }

        internal void Paint( IGraphicsEx graphicsEx )
        {
            IEnumerator e = GetEnumerator();
            while( e.MoveNext() )
            {
                AnnotationObject o = (AnnotationObject)e.Current;
                o.Paint( graphicsEx );
            }
        }

        internal void PaintGhost( IGraphicsEx graphicsEx )
        {
            IEnumerator e = GetEnumerator();
            while( e.MoveNext() )
            {
                AnnotationObject o = (AnnotationObject)e.Current;
                o.PaintGhost( graphicsEx );
            }
        }

        internal void Flip( bool vertical, int ry )
        {
            IEnumerator e = GetEnumerator();
            while( e.MoveNext() )
            {
                AnnotationObject o = (AnnotationObject)e.Current;
                o.Flip( vertical, ry );
            }
        }

        internal void Rotate( bool clockwise, Point center )
        {
            IEnumerator e = GetEnumerator();
            while( e.MoveNext() )
            {
                AnnotationObject o = (AnnotationObject)e.Current;
                o.Rotate( clockwise, center );
            }
        }

        /// <summary>
        /// Every member gets the same offsets and hit code, so each resizes by the same handle and
        /// amount.
        /// </summary>
        internal void Resize( int dx, int dy, bool final, HitFlag hitCode )
        {
            IEnumerator e = GetEnumerator();
            while( e.MoveNext() )
            {
                AnnotationObject o = (AnnotationObject)e.Current;
                o.Resize( dx, dy, final, hitCode );
            }
        }

        internal void ArrangeObjects( AttachPosition arrangeType )
        {
            IEnumerator e = GetEnumerator();
            while( e.MoveNext() )
            {
                AnnotationObject o = (AnnotationObject)e.Current;
                o.ArrangeObject( arrangeType, null );
            }
        }
	}
}
