using System;
namespace GpsShapeNET
{
	internal class gtDbfFile : gtShapeFileParent
	{
		private gtString m_pFileName;
		private int m_iFileMode;
		private gtDbfHeader m_sahHeader;
		public gtDbfFile()
		{
			bool constructed = false;
			try
			{
				m_sahHeader = null;
				m_pFileName = null;
				m_pMainFile = null;
				constructed = true;
			}
			finally { if (!constructed) this.DestroyShapeFileParent(); }
		}
		/// <summary>
		/// Releases the header, the main file and the file name in that order and clears each
		/// field, unless process shutdown has started.
		/// </summary>
		public override void Close()
		{
			if (m_err_num != 0) m_clear_err0();
#pragma warning disable 
			if (Environment.HasShutdownStarted) ;
			else
#pragma warning restore 
			{
				if (m_sahHeader != null)
				{
					if (m_sahHeader.ReleaseObject() == 0)
					{
						m_sahHeader?.DestroyHeader();
					}
					m_sahHeader = null;
				}
			}
			if (m_pMainFile != null)
			{
#pragma warning disable 
				if (Environment.HasShutdownStarted) ;
				else
#pragma warning restore 
				{
					if (m_pMainFile.ReleaseObject() == 0)
					{
						m_pMainFile?.om();
					}
					m_pMainFile = null;
				}
			}
#pragma warning disable 
			if (Environment.HasShutdownStarted) ;
			else
#pragma warning restore 
			{
				if (m_pFileName != null)
				{
					if (m_pFileName.ReleaseObject() == 0)
					{
						m_pFileName?.od();
					}
					m_pFileName = null;
				}
			}
		}
		public gtDbfHeader GetHeader()
		{
			if (m_err_num != 0) m_clear_err0();
			m_sahHeader?.AddReference();
			return m_sahHeader;
		}

        public void DestroyDbfFile() 
        {
            System.GC.SuppressFinalize(this);
            Finalize();
        } 

    }
}
