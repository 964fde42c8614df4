using System;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
    internal partial class gtError
    {
        /// <summary>
        /// Error numbers set by the shape library; 10005 (an exception of the GPS library) is set
        /// where it is caught.
        /// </summary>
        public const int GT_ERR_FILE = 10001;
        public const int GT_ERR_INDEX = 10002;
        public const int GT_ERR_FORMAT = 10003;
        public const int GT_ERR_STATE = 10004;

    /// <summary>
    /// Sets the error; the description is copied, and m_clear_err0 frees the copy.
    /// </summary>
    protected unsafe void m_set_err(int err_num, sbyte* err_desc)
    {
        m_set_err(err_num, err_desc != null ? new string(err_desc) : null);
    }

    protected unsafe void m_set_err(int err_num, string err_desc)
    {
        m_clear_err0();
        m_err_desc = (sbyte*)Marshal.StringToHGlobalAnsi(err_desc);
        m_err_num = err_num;
    }

    /// <summary>
    /// Copies the error of another object, if it has one, and returns that object's error number.
    /// </summary>
    protected unsafe int m_copy_err(gtError src)
    {
        if(src != null && src.m_err_num != 0)
        {
            m_set_err(src.m_err_num, src.m_err_desc);
        }
        return src != null ? src.m_err_num : 0;
    }

    /// <summary>
    /// The destroy calls end here, after GC.SuppressFinalize: frees the error description; classes
    /// that hold unmanaged memory free it in their override. The collector never calls it.
    /// </summary>
    protected virtual void Finalize()
    {
        m_clear_err0();
    }

    private void m_delete()
    {
        GC.SuppressFinalize(this);
        Finalize();
    }

    /// <summary>
    /// The names the files use for the destroy call.
    /// </summary>
    public void Dispose() { m_delete(); }
    public void delete() { m_delete(); }
    public void m_destruct() { m_delete(); }
}
}
