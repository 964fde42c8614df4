/*
 * Holds a projection file: the main file inherited from gtShapeFileParent, a parsed tree of
 * gtPrjElement nodes, and a grid and position derived from that tree. ReadTree needs the file to
 * be open and rebuilds the tree, while WriteTree rewrites it from the start of the file. Getters
 * hand out objects with an added reference that the caller must release.
 */
using System;
namespace GpsShapeNET
{
	internal partial class gtPrjFile : gtShapeFileParent
	{
		private gtString m_pFileName;
		private int m_iFileMode;
		private gtPrjFile m_gtPrjFile;
		private gtPrjElement m_elementTop;
		private gtPosition m_gtPosition;
		private gtCustomGrid m_gtCustomGrid;
		private gtCustomDatum m_gtCustomDatum;
		private double m_dAngularUnit;
		private double m_dLinearUnit;
		public gtPrjFile()
		{
			bool constructed = false;
			try
			{
				m_elementTop = null;
				m_pFileName = null;
				m_gtCustomGrid = null;
				m_gtCustomDatum = null;
				m_gtPosition = null;
				m_dLinearUnit = 1.0;
				// Default units are linear 1.0 and angular π/180, one degree in radians.
				m_dAngularUnit = 0.0174532925199433;
				constructed = true;
			}
			finally
			{
				if (!constructed)
				{
					this.DestroyShapeFileParent();
				}
			}
		}
		public override void Close()
		{
			if (m_err_num != 0) m_clear_err0();
			if (m_pMainFile != null)
			{
				m_pMainFile.Close();
#pragma warning disable 
				// During runtime shutdown the reference is left as it is and the field keeps its
				// value. Otherwise the file object is destroyed once its last reference is gone.
				if (Environment.HasShutdownStarted) ;
				else
#pragma warning restore 
				{
					if (m_pMainFile.ReleaseObject() == 0)
					{
						m_pMainFile?.DestroyObject();
					}
					m_pMainFile = null;
				}
			}
		}
		public void ReadTree()
		{
			bool isOpen = true;
			if (m_err_num != 0) m_clear_err0();
			if (m_bIsOpen == isOpen)
			{
#pragma warning disable 
				if (Environment.HasShutdownStarted) ;
				else
#pragma warning restore 
				{
					if (m_elementTop != null)
					{
						if (m_elementTop.ReleaseObject() == 0)
						{
							m_elementTop?.DestroyObject();
						}
						m_elementTop = null;
					}
				}
				// A fresh root replaces any previous tree before parsing; a parse error closes the
				// file and marks it not open.
				m_elementTop = new gtPrjElement();
				this.m_parseElements();
				if (m_err_num != 0)
				{
					m_pMainFile.Close();
					m_bIsOpen = false;
				}
			}
		}
		public void WriteTree()
		{
			if (m_err_num != 0) m_clear_err0();
			m_pMainFile.Seek(0, 0);
			if (m_elementTop != null)
			{
				m_elementTop.WriteTree(this);
				// Any error raised while writing the tree is carried into this object's error
				// state.
				m_copy_err(m_elementTop);
			}
		}
		public gtCustomGrid GetCustomGrid()
		{
			if (m_err_num != 0) m_clear_err0();
			if (m_gtCustomGrid == null)
			{
				this.m_updateDatumGridFromTree();
			}
			m_gtCustomGrid?.AddReference();
			return m_gtCustomGrid;
		}
		public void SetCustomGrid(gtCustomGrid grid)
		{
			if (m_err_num != 0) m_clear_err0();
			if (grid != null)
			{
				// Taking a reference to the new grid before releasing the old one keeps it alive
				// when the same grid is set again.
				grid.AddReference();
			}
#pragma warning disable 
			if (Environment.HasShutdownStarted) ;
			else
#pragma warning restore 
			{
				if (m_gtCustomGrid != null)
				{
					if (m_gtCustomGrid.ReleaseObject() == 0)
					{
						m_gtCustomGrid?.DestroyObject();
					}
					m_gtCustomGrid = null;
				}
			}
			m_gtCustomGrid = grid;
		}
		public gtPrjElement GetElement()
		{
			m_elementTop?.AddReference();
			return m_elementTop;
		}
		public gtPosition GetDatumGridTemplate()
		{
			// Unlike GetCustomGrid, this refreshes from the tree on every call.
			this.m_updateDatumGridFromTree();
			m_gtPosition?.AddReference();
			return m_gtPosition;
		}

        public void DestroyPrjFile()
        { 
            System.GC.SuppressFinalize(this);
            Finalize();
        } 

    }
}
