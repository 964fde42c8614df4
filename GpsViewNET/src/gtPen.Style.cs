namespace GpsViewNET
{
    partial class gtPen
    {
        /// <summary>
        /// PenStyle, as GDI numbers its pen styles.
        /// </summary>
        public void SetStyle(int v)
        {
            m_modified_count++;
            m_style = v;
        }
    }
}
