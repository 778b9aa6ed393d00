using System.ComponentModel;

namespace stepctl
{
  public class Tolerance : Component
  {
    /// <summary>
    /// Required designer variable.
    /// </summary>
    private Container components = null;

    /// <summary>
    /// Registers with the owning container so it is disposed together with that container.
    /// </summary>
    public Tolerance(IContainer container)
    {
      ///
      /// Required for Windows.Forms Class Composition Designer support
      ///
      container.Add(this);
      InitializeComponent();
    }

    public Tolerance()
    {
      ///
      /// This call is required by the Windows.Forms Designer.
      ///
      InitializeComponent();
    }

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
      // Child components are disposed only when called from Dispose, since they may already be
      // finalized otherwise.
      if(disposing)
	{
	  if (components != null) 
	    {
	      components.Dispose();
	    }
	}
      base.Dispose( disposing );
    }

    #region Component Designer generated code
    /// <summary>
    /// Required method for Designer support - do not modify 
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      components = new Container();
    }
    #endregion
  }
}
