namespace GpsViewNET
{
    internal partial class gtError
    {
        /// <summary>
        /// Throws the error that the last call left on the object, as the public classes report
        /// it.
        /// </summary>
        internal static unsafe void m_throw_err(gtError obj)
        {
            if (obj != null && obj.m_err_num != 0)
                throw new GpsException(obj.m_err_num, obj.m_err_desc != null ? new string(obj.m_err_desc) : null);
        }

        /// <summary>
        /// More of the names the files use for the destroy call.
        /// </summary>
        public void Destroy() { m_delete(); }
        public void Destruct() { m_delete(); }
        public void DestroyDrawHandle() { m_delete(); }
        public void DestroyDrawObject() { m_delete(); }
        public void DestroyMap() { m_delete(); }
        public void DestroyMessage() { m_delete(); }
        public void DestroyPosition() { m_delete(); }
        public void DestroyQuadTree() { m_delete(); }
        public void DestroyShape() { m_delete(); }
        public void DestroyString() { m_delete(); }
        public void DestroySysInfo() { m_delete(); }
        public void DestroyTextFont() { m_delete(); }
    }
}
