namespace GpsViewNET
{
    partial class gtBrush
    {
        /// <summary>
        /// BrushStyle: 0 solid, 1 to 6 the hatches.
        /// </summary>
        public void SetStyle(int v)
        {
            m_modified_count++;
            m_style = v;
        }
    }
}
