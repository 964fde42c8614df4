/*
 * Holds the style shared by all labels of a layer: border pen, background brush, text font, a
 * transparency flag, the overlap and duplicate rules, and a field index. Every setter bumps a
 * modification counter, so callers can compare GetModifiedCount values to spot a changed template.
 * The pen, brush and font are counted objects: setters reference the new object before releasing
 * the old one, and getters hand out an extra reference that the caller must release.
 */
using System;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
    internal class gtLabelTemplate : gtObject
    {
        #region Private Fields

        /// attribute units
        [MarshalAs(UnmanagedType.I4)]
	    private int m_iFieldIndex;

        /// pen obnject
        private gtPen m_gtPen;

        /// brush object
        private gtBrush m_gtBrush;

        /// text font
        private gtTextFont m_gtTextFont;

        /// transparent brush
        [MarshalAs(UnmanagedType.U1)]
        private bool m_bTransparent;

        /// allow overlapping?
        [MarshalAs(UnmanagedType.U1)]
        private bool m_bOverlapping;

        /// no duplicates?
        [MarshalAs(UnmanagedType.U1)]
        private bool m_bDuplicates;


        /// modification counter
        [MarshalAs(UnmanagedType.I4)]
	    private int m_modified_count;

        #endregion //Private Fields


        #region Public Methods

        /// constructor
        public gtLabelTemplate()
        {
            bool _init_success = false;
            try
            {
                // The defaults are a field index of 1, a white background brush made transparent,
                // a default pen and font, and both overlapping and duplicates off.
                m_iFieldIndex = 1;

                m_gtPen = new gtPen();
                m_gtBrush = new gtBrush(255, 255, 255);
                m_gtTextFont = new gtTextFont();

                // The brush's own flag and m_bTransparent both start as true, and
                // gtLabelManager.Draw copies m_bTransparent onto the brush each time it draws.
                m_gtBrush.SetTransparent(true);

                m_bOverlapping = false;
                m_bDuplicates = false;
                m_bTransparent = true;

                m_modified_count = 0;

                _init_success = true;
            }
            finally
            {
                if (!_init_success)
                    DestroyObject();
            }
        }

        public void SetColumnIndex(int index)
        {
            // since label properties have changed, we should update the contents
            ++m_modified_count;

            m_iFieldIndex = index;
        }

        public int GetColumnIndex() { return m_iFieldIndex; }

        /// <summary>
        /// The template keeps the brush, pen or font it is given, shared, not copied.
        /// </summary>
        public void SetBackground(gtBrush brush)
        {
            // Referencing the new brush first means that passing in the brush already held does
            // not destroy it; passing null clears the background. During runtime shutdown the old
            // brush is not released, only dropped from the field.
            if (brush != null) brush.AddReference();
            if (m_gtBrush != null && !System.Environment.HasShutdownStarted && m_gtBrush.ReleaseObject() == 0) m_gtBrush.DestroyBrush();
            m_gtBrush = brush;
            m_modified_count++;
        }

        public void SetBorder(gtPen pen)
        {
            if (pen != null) pen.AddReference();
            if (m_gtPen != null && !System.Environment.HasShutdownStarted && m_gtPen.ReleaseObject() == 0) m_gtPen.DestroyPen();
            m_gtPen = pen;
            m_modified_count++;
        }

        public void SetTextFont(gtTextFont font)
        {
            if (font != null) font.AddReference();
            if (m_gtTextFont != null && !System.Environment.HasShutdownStarted && m_gtTextFont.ReleaseObject() == 0) m_gtTextFont.DestroyTextFont();
            m_gtTextFont = font;
            m_modified_count++;
        }

        public gtBrush GetBackground()
        {
            // Any pending error state is cleared before the brush is returned.
            if (m_err_num != 0)
                m_clear_err0();
            // The caller owns the added reference; gtLabelManager.Draw, for example, releases it
            // after drawing.
            var result = m_gtBrush; if (result != null) result.AddReference(); return m_gtBrush;
        }

        public gtPen GetBorder()
        {
            if (m_err_num != 0)
                m_clear_err0();
            var result=m_gtPen;  if (result != null) result.AddReference(); return m_gtPen;
        }

        public gtTextFont GetTextFont()
        {
            var result=m_gtTextFont; if (result != null) result.AddReference(); return m_gtTextFont;
        }

        public void SetTransparent([MarshalAs(UnmanagedType.U1)] bool transparent)
        {
            m_bTransparent = transparent; ++m_modified_count;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool GetTransparent()
        {
            return m_bTransparent;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool GetDuplicates()
        {
            return m_bDuplicates;
        }

        public void SetDuplicates([MarshalAs(UnmanagedType.U1)] bool duplicates)
        {
            m_bDuplicates = duplicates; ++m_modified_count;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool GetOverlapping()
        {
            return m_bOverlapping; 
        }

        public void SetOverlapping([MarshalAs(UnmanagedType.U1)] bool overlapping)
        {
            m_bOverlapping = overlapping; 
            ++m_modified_count;
        }

        /// <summary>
        /// The counter starts at 0 and rises by one on every setter call, even one that stores the
        /// value already held.
        /// </summary>
        public int GetModifiedCount() 
        { 
            return m_modified_count; 
        }

        /// destructor
        public void DestroyLabelTemplate()
        {
            // Suppresses later finalization and runs Finalize now.
            GC.SuppressFinalize(this);
            Finalize();
            return;
        }

        #endregion //Public Methods       
    }

}
