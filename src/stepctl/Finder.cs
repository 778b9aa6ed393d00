using System.ComponentModel;

namespace stepctl
{
  public class Finder : Component
  {
    /// <summary>
    /// Required designer variable.
    /// </summary>
    private Container components = null;

    /// <summary>
    /// Adding to the container first lets the container dispose this component along with its other
    /// members.
    /// </summary>
    public Finder(IContainer container)
    {
      ///
      /// Required for Windows.Forms Class Composition Designer support
      ///
      container.Add(this);
      InitializeComponent();
    }

    public Finder()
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
      // Managed members are only released on an explicit dispose, not from the finalizer.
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
