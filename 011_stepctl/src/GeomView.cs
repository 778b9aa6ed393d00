using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Windows.Forms;

namespace stepctl
{
  public class GeomView : UserControl
  {

    public const int VIEW_PICK = 0x02;

    public const int VIEW_SELECT = 0x10;

    public enum MouseModeValue
    {
      /// <summary>
      /// Each mode is a bit set: Pick modes share VIEW_PICK|VIEW_SELECT and differ by one extra
      /// bit, for example PickEdge is 0x02|0x10|0x100 = 0x112.
      /// </summary>
      Pan = 0x20|0x01,
      Rotate = VIEW_SELECT|0x01,
      PickShape = VIEW_PICK|VIEW_SELECT|0x40,
      PickSolid = VIEW_PICK|VIEW_SELECT|0x20,
      PickFace =  VIEW_PICK|VIEW_SELECT|0x80,
      PickEdge = VIEW_PICK|VIEW_SELECT|0x0100
    }

    unsafe public MouseModeValue MouseMode
    {
      get
        {
          // In the designer the native window does not exist, so Rotate is reported instead of
          // asking the native layer.
          return DesignMode? MouseModeValue.Rotate : (MouseModeValue)Module1.get_gl_control_mouse_l(glwin);
        }
      set
      {
        // Outside the designer every value is passed to the native control as its integer flag
        // set; the designer ignores writes.
        if(!DesignMode)
          Module1.set_gl_control_mouse_l(glwin, (int) value);
      }
    }

    unsafe public double Zoom
    {
      get
      {
        // With no design loaded, or in the designer, zoom reads as 1.0 rather than querying the
        // native control.
        return DesignMode? 1.0 : (design==null? 1.0 : Module1.gl_control_get_zoom(glwin));
      }
      set
      {
        if(!DesignMode && design != null)
          Module1.gl_control_zoom(glwin, value);
      }
    }
    unsafe public void ZoomAll()
    {
      Module1.gl_control_zoom_visible(glwin);
    }

    public delegate void PickHandler(long eid, double x, double y, double z);

    unsafe public string GetInstanceType(long eid)
    {
      string result;
      // An id of zero or no loaded design yields an empty string, never null.
      if(design==null || eid==0)
        {
          result = string.Empty;
        }
      else
        {
          RoseObject* ro = Module1.rose_find_object(design, (uint) eid);
          if(ro==null)
            {
              result = string.Empty;
            }
          else
            {
              string tmp = Marshal.PtrToStringAnsi((IntPtr) Module1.rose_op_name(Module1.rose_object_type(ro)));
              // Type names are returned upper-cased using invariant culture so comparisons do not
              // depend on the user's locale.
              result = tmp.ToUpperInvariant();
            }
        }
      
      return result;
    }
    unsafe public string GetHeaderSchema()
    {
      // Unlike the other lookups, this passes the design on even when it is null.
      sbyte* schema = Module1.stix_get_schema_name(design);
      string result;
      if(schema==null)
        {
          result = string.Empty;
        }
      else
        {
          result = Marshal.PtrToStringAnsi((IntPtr) schema);
        }
      return result;
    }
    private PickHandler PickEdge_Delegate;
    public event PickHandler PickEdge
      {
	// Synchronized accessors lock on this instance so concurrent subscribe and unsubscribe calls
	// do not lose handlers.
	[MethodImpl(MethodImplOptions.Synchronized)]
	add
	  {
	    PickEdge_Delegate += value;
	  }
	[MethodImpl(MethodImplOptions.Synchronized)]
	remove
	  {
	    PickEdge_Delegate -= value;
	  }
      }
    protected void raise_PickEdge( long value0, double value1, double value2, double value3)
      {
        PickHandler handler = null;
        // Copying the delegate first means a handler removed on another thread after the null
        // check cannot cause a null call.
        handler = PickEdge_Delegate;
        if (handler!=null)
        {
          handler(value0,value1,value2,value3);
        }
      }
    private PickHandler PickFace_Delegate;
    public event PickHandler PickFace
      {
	[MethodImpl(MethodImplOptions.Synchronized)]
	add
	  {
	    PickFace_Delegate += value;
	  }
	[MethodImpl(MethodImplOptions.Synchronized)]
	remove
	  {
	    PickFace_Delegate -= value;
	  }
      }
    protected void raise_PickFace( long value0, double value1, double value2, double value3)
      {
        PickHandler handler = null;
        handler = PickFace_Delegate;
        if (handler!=null)
        {
          handler(value0,value1,value2,value3);
        }
      }
    private PickHandler PickShape_Delegate;
    public event PickHandler PickShape
      {
	[MethodImpl(MethodImplOptions.Synchronized)]
	add
	  {
	    PickShape_Delegate += value;
	  }
	[MethodImpl(MethodImplOptions.Synchronized)]
	remove
	  {
	    PickShape_Delegate -= value;
	  }
      }
    protected void raise_PickShape( long value0, double value1, double value2, double value3)
      {
        PickHandler handler = null;
        handler = PickShape_Delegate;
        if (handler!=null)
        {
          handler(value0,value1,value2,value3);
        }
      }
    unsafe protected string GetEntityStringAtt(long eid, sbyte* att)
    {
      string result;
      // A null attribute name, zero id or missing design all give an empty string before any
      // native lookup.
      if(design==null || eid==0 || att==null)
        {
          result = string.Empty;
        }
      else
        {
          RoseObject* ro = Module1.rose_find_object(design, (uint) eid);
          if(ro==null)
            {
              result = string.Empty;
            }
          else
            {
              result = Marshal.PtrToStringAnsi((IntPtr) Module1.rose_get_attribute_ptr(ro, att, 0));
            }
        }
      return result;
    }
    unsafe RoseDesign* design;
    unsafe HWND__* glwin;
    unsafe SGRoot* gl;

    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.Container components = null;

    private void InitializeComponent()
    {
      // 
      // GeomView
      // 
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
    }

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose( bool disposing )
    {
    if(disposing)
    {
      if (components != null) 
      {
      components.Dispose();
      }
    }
    base.Dispose( disposing );
    }

  }
}
