#region Using directives

using System;

#endregion

namespace GpsViewNET {

/// <summary>
/// Summary description for gtAssignment.
/// </summary>
internal partial class gtAssignment : gtObject {
	private gtObject m_pCallback;
	private gtObject m_pDefaultParameter;
	private gtEvent m_pCompletionEvent;
	private int m_nPipeline;
	private bool m_bCanceled;

	///////////////////////////////////////////////////////////////////////////
	/// <param name="a" version="3.0" direction="in">
	///	  gtObject to callback
	///	</param>
	///////////////////////////////////////////////////////////////////////////	
	public gtAssignment( gtObject callback ) {
		bool bExTmp = false;
		try {
			// A pipeline of -1 is used when the caller gives none.
			m_init(callback, null, -1);
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
  } //gtAssignment() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <param name="a" version="3.0" direction="in">
	///	  gtObject to callback
	///	</param>
	/// <param name="a" version="3.0" direction="in">
	///	  default parameter passed when assignment is executed
	///	</param>
	///////////////////////////////////////////////////////////////////////////
	///	
	public gtAssignment( gtObject callback, gtObject defaultParameter ) {
		bool bExTmp = false;
		try {
			m_init(callback, defaultParameter, -1);
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
  } //gtAssignment() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <param name="a" version="3.0" direction="in">
	///	  gtObject to callback
	///	</param>
	/// <param name="a" version="3.0" direction="in">
	///	  default parameter passed when assignment is executed
	///	</param>
	/// <param name="a" version="3.0" direction="in">
	///	  pipeline of execution
	///	</param>
	///////////////////////////////////////////////////////////////////////////
	///	
	public gtAssignment( gtObject callback, gtObject defaultParameter, int pipeline) {
		bool bExTmp = false;
		try {
			m_init(callback, defaultParameter, pipeline);
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
  } //gtAssignment() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	/// <borland:description> Closes assignment </borland:description>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public override void Close() { //-v3.0
		if (m_err_num != 0) m_clear_err0();
		
		// Closing signals completion so that any thread waiting on the assignment is released,
		// even if the callback never ran.
		m_pCompletionEvent.Set();
	}

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	/// <borland:description> </borland:description>
	///
	///	<returns> callback </returns>
	///////////////////////////////////////////////////////////////////////////
	///	
	public gtObject GetCallback() {
		if (m_err_num != 0) m_clear_err0();
		
		if( m_pCallback != null ) {
			// Each getter adds a reference for the caller, who must release it.
			m_pCallback.AddReference();
		}
		return m_pCallback;
	} //GetCallback() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	/// <borland:description> </borland:description>
	///
	///	<returns> default parameter </returns>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public gtObject GetParameter() {
		if (m_err_num != 0) m_clear_err0();
		
		if( m_pDefaultParameter != null ) {
			m_pDefaultParameter.AddReference();
		}
		return m_pDefaultParameter;
	} //GetParameter() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	/// <borland:description> </borland:description>
	///
	///	<returns> Completion event </returns>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public gtEvent GetCompletionEvent() {
		if (m_err_num != 0) m_clear_err0();
		
		if( m_pCompletionEvent != null ) {
			m_pCompletionEvent.AddReference();
		}
		return m_pCompletionEvent;
	} //GetCompletionEvent() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	/// <borland:description> </borland:description>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public void Wait() {
		if (m_err_num != 0) m_clear_err0();
		
		// Blocks until Callback or Close sets the completion event.
		m_pCompletionEvent.Wait();
	} //Wait() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	/// <borland:description> </borland:description>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public bool WaitTimeout( int v ) {
		if (m_err_num != 0) m_clear_err0();
		
		// The timeout is passed straight to the event; a false result means the event was not set
		// in time.
		return m_pCompletionEvent.WaitTimeout(v);
	} //WaitTimeout() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	/// <borland:description> </borland:description>
	///
	///	<returns> pipeline </returns>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public int GetPipeline() {
		if (m_err_num != 0) m_clear_err0();
		
		return m_nPipeline;
	} //GetPipeline() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	/// <borland:description> </borland:description>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public void SetCanceled( bool v ) {
		// This only records the flag; Callback does not check it, so the caller must.
		m_bCanceled = v;
	} //SetCanceled() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	/// <borland:description> </borland:description>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public bool GetCanceled() {
		return m_bCanceled;
	} //GetCanceled() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	///	<borland:description> performs a callback </borland:description>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public override void Callback( gtObject caller, gtObject param ) { //-v3.0
		if (m_err_num != 0) m_clear_err0();
		
		// A null parameter is replaced by the default one given at construction.
		if( param == null ) {
			param = m_pDefaultParameter;
		}
		m_pCallback.Callback(caller, param);
		// Completion is signalled only after the callback returns. If the callback throws, the
		// event stays unset and waiters keep blocking.
		m_pCompletionEvent.Set();
	} //Callback() - v3.0

	public void Destroy() {
		GC.SuppressFinalize(this);
		DestroyObject();
	}

} //class gtAssignment

}
