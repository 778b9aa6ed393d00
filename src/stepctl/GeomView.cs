/*
 * Hosts a native STEP viewer inside a Windows Forms control and answers questions about the loaded
 * design. Open reads a file into a native design and builds a scene from it. The first time, it
 * also creates the native GL window as a child of this control and hooks that window's clicks into
 * GlClick. The design, window and scene pointers are shared by later calls, so the viewing, colour
 * and visibility methods rely on an earlier successful Open. Query methods walk product and shape
 * structure by reading reference attributes through GetRefID and scanning type extents, with 0 and
 * empty strings standing for missing instances. Picks come back as PickShape, PickFace or PickEdge
 * events carrying the entity id and the point hit.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Windows.Forms;

namespace stepctl
{
  public class GeomView : UserControl
  {

    /// <summary>
    /// Bit carried by every pick mode; GlClick tests it to decide whether a click picks.
    /// </summary>
    public const int VIEW_PICK = 0x02;

    /// <summary>
    /// Bit shared by Rotate and all pick modes but not by Pan.
    /// </summary>
    public const int VIEW_SELECT = 0x10;

    /// <summary>
    /// Values are passed to the native window as ints, so the bit patterns matter: Pan is 0x21 and
    /// Rotate 0x11, neither having VIEW_PICK, while PickSolid is 0x32 and PickEdge 0x112, both
    /// having it.
    /// </summary>
    public enum MouseModeValue
    {
      Pan = 0x20|0x01,
      Rotate = VIEW_SELECT|0x01,
      PickShape = VIEW_PICK|VIEW_SELECT|0x40,
      PickSolid = VIEW_PICK|VIEW_SELECT|0x20,
      PickFace =  VIEW_PICK|VIEW_SELECT|0x80,
      PickEdge = VIEW_PICK|VIEW_SELECT|0x0100
    }

    /// <summary>
    /// Reads the live mode from the native window rather than the cached field; in the designer it
    /// always reports Rotate.
    /// </summary>
    unsafe public MouseModeValue MouseMode
    {
      get
        {
          return DesignMode? MouseModeValue.Rotate : (MouseModeValue)NativeMethods.get_gl_control_mouse_l(glwin);
        }
      // The value is cached in mouse_mode even in design mode, so Open can apply it when it
      // creates the window.
      set
      {
        if(!DesignMode)
          NativeMethods.set_gl_control_mouse_l(glwin, (int) value);
        mouse_mode = value;
      }
    }

    /// <summary>
    /// Reads 1.0 and ignores writes while in the designer or before a design is loaded.
    /// </summary>
    unsafe public double Zoom
    {
      get
      {
        return DesignMode? 1.0 : (design==null? 1.0 : NativeMethods.gl_control_get_zoom(glwin));
      }
      set
      {
        if(!DesignMode && design != null)
          NativeMethods.gl_control_zoom(glwin, value);
      }
    }
    unsafe public void ZoomAll()
    {
      NativeMethods.gl_control_zoom_visible(glwin);
    }

    /// <summary>
    /// eid is the picked entity's id in the design; x, y and z are the hit point that
    /// gl_control_pick writes.
    /// </summary>
    public delegate void PickHandler(long eid, double x, double y, double z);

    /// <summary>
    /// Gives the entity's type name in upper case, or empty when no design is loaded, eid is 0 or
    /// no instance has that id.
    /// </summary>
    unsafe public string GetInstanceType(long eid)
    {
      string result;
      if(design==null || eid==0)
        {
          result = string.Empty;
        }
      else
        {
          RoseObject* ro = NativeMethods.rose_find_object(design, (uint) eid);
          if(ro==null)
            {
              result = string.Empty;
            }
          else
            {
              result = Marshal.PtrToStringAnsi((IntPtr) NativeMethods.rose_op_name(NativeMethods.rose_object_type(ro))).ToUpperInvariant();
            }
        }
      
      return result;
    }
    unsafe public string GetHeaderSchema()
    {
      sbyte* schema = NativeMethods.stix_get_schema_name(design);
      string result;
      // Empty when the native call returns no schema name.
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
    /// <summary>
    /// Add and remove are synchronized on the instance, so handlers can be attached from several
    /// threads.
    /// </summary>
    public event PickHandler PickEdge
      {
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
    protected void raise_PickEdge( long eid, double x, double y, double z)
      {
        // Copies the delegate first, so a handler removed on another thread between the null test
        // and the call cannot leave it null.
        PickHandler handler = PickEdge_Delegate;
        if (handler!=null)
        {
          handler(eid,x,y,z);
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
    protected void raise_PickFace( long eid, double x, double y, double z)
      {
        PickHandler handler = PickFace_Delegate;
        if (handler!=null)
        {
          handler(eid,x,y,z);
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
    /// <summary>
    /// PickSolid clicks also land here, since GlClick sends every pick mode other than face and
    /// edge to this event.
    /// </summary>
    protected void raise_PickShape( long eid, double x, double y, double z)
      {
        PickHandler handler = PickShape_Delegate;
        if (handler!=null)
        {
          handler(eid,x,y,z);
        }
      }
    /// <summary>
    /// att must point at a null-terminated ANSI attribute name; a missing design, zero id, null
    /// name or unknown id all yield an empty string.
    /// </summary>
    unsafe protected string GetEntityStringAtt(long eid, sbyte* att)
    {
      string result;
      if(design==null || eid==0 || att==null)
        {
          result = string.Empty;
        }
      else
        {
          RoseObject* ro = NativeMethods.rose_find_object(design, (uint) eid);
          if(ro==null)
            {
              result = string.Empty;
            }
          else
            {
              result = Marshal.PtrToStringAnsi((IntPtr) NativeMethods.rose_get_attribute_ptr(ro, att, 0));
            }
        }
      return result;
    }

    // Opens a STEP file into the view: the design, the native window (made once, filling this
    // control) and the design's scene. False when the file cannot be read.
    unsafe public bool Open(string filename)
    {
      // The native reader takes a C string, so the name is copied to unmanaged ANSI memory and
      // freed straight after the read.
      IntPtr fn = Marshal.StringToHGlobalAnsi(filename);
      RoseDesign* d = NativeMethods.rose_read_design((sbyte*) fn);
      Marshal.FreeHGlobal(fn);
      // On failure the previous design and scene stay in place.
      if(d==null)
        return false;
      design = d;
      // A new scene is built on every successful Open, replacing the one shown.
      gl = NativeMethods.sg_make_scene(design);
      // The window is created once, as a child of this control's handle, so later opens reuse it
      // and its click handler is not attached twice.
      if(glwin==null)
        {
          glwin = NativeMethods.gl_control_create((HWND__*) Handle.ToPointer());
          Control.FromHandle((IntPtr) glwin).MouseClick += GlClick;
          // Pushes the mode stored before the window existed.
          MouseMode = mouse_mode;
        }
      NativeMethods.gl_control_set_scene(glwin, gl);
      return true;
    }

    // In a pick mode a click raises the event of that mode for the shape under the pointer.
    unsafe void GlClick(object sender, MouseEventArgs e)
    {
      MouseModeValue mode = MouseMode;
      // Pan (0x21) and Rotate (0x11) lack the 0x02 pick bit and return here; PickFace (0x92) has
      // it and goes on.
      if(((int) mode & VIEW_PICK)==0)
        return;
      double* pt = stackalloc double[3];
      long eid = NativeMethods.gl_control_pick(glwin, e.X, e.Y, pt);
      // An id of 0 is taken as no hit, and no event is raised.
      if(eid==0)
        return;
      // PickShape and PickSolid both fall to the last branch and raise PickShape.
      if(mode==MouseModeValue.PickFace)
        raise_PickFace(eid, pt[0], pt[1], pt[2]);
      else if(mode==MouseModeValue.PickEdge)
        raise_PickEdge(eid, pt[0], pt[1], pt[2]);
      else
        raise_PickShape(eid, pt[0], pt[1], pt[2]);
    }

    static byte[] Ansi(string s)
    {
      // Appends a terminator so the native side reads the bytes as a C string.
      return Encoding.Default.GetBytes(s + "\0");
    }

    // The ids of the instances of a type, in file order.
    unsafe List<long> Extent(string type)
    {
      List<long> ids = new List<long>();
      if(design==null)
        return ids;
      // fixed keeps the byte array from moving while native calls read it; the extent size is
      // asked again on each pass.
      fixed(byte* t = Ansi(type))
        for(int i=0; i<NativeMethods.rose_extent_size(design, (sbyte*) t); i++)
          ids.Add(NativeMethods.rose_object_id(NativeMethods.rose_extent_get(design, (sbyte*) t, i)));
      return ids;
    }

    // The id of the instance that an attribute refers to; 0 for none.
    unsafe long GetRefID(long eid, string att)
    {
      // A zero id, no design or an unknown id all give 0, so chained calls such as
      // GetProductBaseID carry a break in the chain through as 0.
      RoseObject* ro = (design==null || eid==0)? null : NativeMethods.rose_find_object(design, (uint) eid);
      if(ro==null)
        return 0;
      fixed(byte* a = Ansi(att))
        ro = NativeMethods.rose_get_attribute_obj(ro, (sbyte*) a, 0);
      return ro==null? 0 : NativeMethods.rose_object_id(ro);
    }

    // The instances of a type whose attribute refers to eid.
    List<long> GetUsers(string type, string att, long eid)
    {
      // Scans every instance of type and reads its reference, so the cost grows with the size of
      // the extent.
      return Extent(type).FindAll(id => GetRefID(id, att)==eid);
    }

    unsafe string GetStringAtt(long eid, string att)
    {
      fixed(byte* a = Ansi(att))
        return GetEntityStringAtt(eid, (sbyte*) a);
    }

    // Product definitions that no next_assembly_usage_occurrence names as its child.
    public List<long> GetProductRoots()
    {
      // For example, if one occurrence has parent #5 and child #7, #7 is dropped and #5 stays a
      // root.
      List<long> used = Extent("next_assembly_usage_occurrence").ConvertAll(id => GetRefID(id, "related_product_definition"));
      return Extent("product_definition").FindAll(id => !used.Contains(id));
    }

    public List<long> GetProductRels(long pdef_id)
    {
      // The occurrences whose parent is pdef_id, that is, the assembly's child links;
      // GetRelChildProduct gives each child.
      return GetUsers("next_assembly_usage_occurrence", "relating_product_definition", pdef_id);
    }

    public long GetRelChildProduct(long rel_id)
    {
      return GetRefID(rel_id, "related_product_definition");
    }

    public List<long> GetProductShapes(long pdef_id)
    {
      List<long> ids = new List<long>();
      // Two hops: the product_definition_shape whose definition is the product, then the
      // shape_definition_representation of each; a link with no used_representation adds 0.
      foreach(long pds in GetUsers("product_definition_shape", "definition", pdef_id))
        foreach(long sdr in GetUsers("shape_definition_representation", "definition", pds))
          ids.Add(GetRefID(sdr, "used_representation"));
      return ids;
    }

    // Shape representations that no product and no shape relation holds.
    public List<long> GetShapeRoots()
    {
      List<long> held = Extent("shape_definition_representation").ConvertAll(id => GetRefID(id, "used_representation"));
      // rep_1 is the child side of a relation, so shapes placed inside another are also held.
      held.AddRange(Extent("shape_representation_relationship").ConvertAll(id => GetRefID(id, "rep_1")));
      return Extent("shape_representation").FindAll(id => !held.Contains(id));
    }

    // The relations whose rep_2 is shape_id: as CAD programs write placements, rep_1 is the
    // component's shape and rep_2 the assembly's.
    public List<long> GetShapeRels(long shape_id)
    {
      return GetUsers("shape_representation_relationship", "rep_2", shape_id);
    }

    public long GetRelChildShape(long rel_id)
    {
      return GetRefID(rel_id, "rep_1");
    }

    // The occurrence that a shape relation places: the definition of the product_definition_shape
    // that a context_dependent_shape_representation ties to the relation; 0 for none.
    public long GetProductRelFromShapeRel(long rel_id)
    {
      // Only the first match counts; the chain goes from the cdsr to a product_definition_shape to
      // its definition, and a missing link gives 0.
      foreach(long cdsr in GetUsers("context_dependent_shape_representation", "representation_relation", rel_id))
        return GetRefID(GetRefID(cdsr, "represented_product_relation"), "definition");
      return 0;
    }

    public long GetProductFormationID(long pdef_id)
    {
      return GetRefID(pdef_id, "formation");
    }

    public long GetProductBaseID(long pdef_id)
    {
      // pdef to formation to of_product; 0 when any step is missing.
      return GetRefID(GetProductFormationID(pdef_id), "of_product");
    }

    // The id of the product.
    public string GetProductIdentifier(long pdef_id)
    {
      // Empty when the chain to the product breaks, as id 0 yields an empty string.
      return GetInstanceIdAtt(GetProductBaseID(pdef_id));
    }

    public string GetInstanceIdAtt(long eid)
    {
      return GetStringAtt(eid, "id");
    }

    public string GetInstanceNameAtt(long eid)
    {
      return GetStringAtt(eid, "name");
    }

    public string GetInstanceDescAtt(long eid)
    {
      return GetStringAtt(eid, "description");
    }

    unsafe public bool IsSceneGraph(long eid)
    {
      // False before any scene has been built.
      return gl!=null && NativeMethods.sg_has_node(gl, (uint) eid);
    }

    unsafe public bool IsVisible(long eid)
    {
      return NativeMethods.sg_get_visible(gl, (uint) eid);
    }

    unsafe public void VisibleInstance(long eid, bool yn)
    {
      NativeMethods.sg_set_visible(gl, (uint) eid, yn);
    }

    unsafe public void VisibleAll()
    {
      NativeMethods.sg_show_all(gl);
    }

    // rgb as Color.ToArgb gives it.
    unsafe public void ColorInstance(long eid, int rgb)
    {
      NativeMethods.sg_set_color(gl, (uint) eid, rgb);
    }

    // all: every instance, not only eid, goes back to the default colour.
    unsafe public void ColorDefault(long eid, bool all)
    {
      NativeMethods.sg_reset_color(gl, (uint) eid, all);
    }

    unsafe public void TransparentInstance(long eid, bool yn)
    {
      NativeMethods.sg_set_transparent(gl, (uint) eid, yn);
    }

    unsafe public void TransparentDefault(long eid, bool all)
    {
      NativeMethods.sg_reset_transparent(gl, (uint) eid, all);
    }

    /// <summary>
    /// Set by each successful Open and null until then, which several query methods check.
    /// </summary>
    unsafe RoseDesign* design;
    /// <summary>
    /// Native window made on the first Open and reused by later ones.
    /// </summary>
    unsafe HWND__* glwin;
    // The mode last set, for the window made after it.
    MouseModeValue mouse_mode = MouseModeValue.Rotate;
    /// <summary>
    /// Scene of the current design, replaced on each Open.
    /// </summary>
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
    // disposing is false when reached from a finalizer, so managed members are released only on an
    // explicit Dispose.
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
