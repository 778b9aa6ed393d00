// Stand-in for the native 3D scene library and its window that GeomView (src/stepctl) calls
// through NativeMethods, with its types SGRoot (a scene) and HWND__ (the window); compiled into
// stepctl.
// A design's scene places its shape representations through shape_representation_relationships
// (rep_2 places rep_1), starting from each shape that no relation places; a shape's product
// definitions and a relation's assembly occurrence (through context_dependent_shape_representation)
// belong to the scene too. The scene keeps each instance's visibility, colour and transparency. The
// window paints each placement whose instances are all visible as a box labelled with its shape, in
// the shape's colour, hatched when transparent, and writes its zoom and mouse mode; a drag pans or
// turns the view, and gl_control_pick reports the shape painted under a point.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;

public struct HWND__ { public int unused; }

public struct SGRoot { public int index; }

public static unsafe partial class NativeMethods
{
  class Scene
  {
    public Design d;
    public SortedSet<uint> shapes = new SortedSet<uint>();
    // shape -> {relation, child shape}
    public Dictionary<uint, List<uint[]>> kids = new Dictionary<uint, List<uint[]>>();
    // shape -> product definitions, relation -> occurrences: hiding one of them hides the key
    public Dictionary<uint, List<uint>> owners = new Dictionary<uint, List<uint>>();
    public HashSet<uint> nodes = new HashSet<uint>(), hidden = new HashSet<uint>(), transparent = new HashSet<uint>();
    public Dictionary<uint, int> colors = new Dictionary<uint, int>();
    // each a path shape, relation, shape, ... ending in the shape painted
    public List<List<uint>> placements = new List<List<uint>>();
    public GlWindow win;

    public void Place(List<uint> path)
    {
      placements.Add(path);
      List<uint[]> k;
      if (kids.TryGetValue(path.Last(), out k))
        foreach (uint[] r in k)
          if (!path.Contains(r[1])) Place(new List<uint>(path) { r[0], r[1] });
    }

    public bool Visible(int i)
    {
      return placements[i].All(id => !hidden.Contains(id) && (!owners.ContainsKey(id) || !owners[id].Any(hidden.Contains)));
    }

    public RectangleF Box(int i) { return new RectangleF(20 + i % 4 * 170, 40 + i / 4 * 100, 150, 80); }

    public void Redraw() { if (win != null) win.Invalidate(); }
  }

  static readonly List<Scene> Scenes = new List<Scene>();

  static Scene S(SGRoot* g) { return Scenes[g->index]; }

  static void Add<T>(Dictionary<uint, List<T>> map, uint key, T val)
  {
    if (!map.ContainsKey(key)) map[key] = new List<T>();
    map[key].Add(val);
  }

  public static SGRoot* sg_make_scene(RoseDesign* rd)
  {
    Design d = D(rd);
    Scene sc = new Scene { d = d };
    HashSet<uint> placed = new HashSet<uint>();
    foreach (Inst x in d.Extent("shape_representation")) sc.shapes.Add(x.id);
    foreach (Inst x in d.Extent("shape_representation_relationship"))
      {
        uint a = Ref(d, x.id, "rep_2"), b = Ref(d, x.id, "rep_1");
        Add(sc.kids, a, new[] { x.id, b });
        sc.shapes.UnionWith(new[] { a, b });
        placed.Add(b);
        sc.nodes.Add(x.id);
      }
    foreach (Inst x in d.Extent("shape_definition_representation"))
      {
        uint s = Ref(d, x.id, "used_representation");
        sc.shapes.Add(s);
        Add(sc.owners, s, Ref(d, Ref(d, x.id, "definition"), "definition"));
      }
    foreach (Inst x in d.Extent("context_dependent_shape_representation"))
      Add(sc.owners, Ref(d, x.id, "representation_relation"), Ref(d, Ref(d, x.id, "represented_product_relation"), "definition"));
    sc.nodes.UnionWith(sc.shapes);
    foreach (List<uint> l in sc.owners.Values) sc.nodes.UnionWith(l);
    foreach (uint s in sc.shapes)
      if (!placed.Contains(s)) sc.Place(new List<uint> { s });
    SGRoot* g = (SGRoot*) System.Runtime.InteropServices.Marshal.AllocHGlobal(sizeof(SGRoot));
    g->index = Scenes.Count;
    Scenes.Add(sc);
    return g;
  }

  public static bool sg_has_node(SGRoot* g, uint id) { return S(g).nodes.Contains(id); }

  public static bool sg_get_visible(SGRoot* g, uint id) { return !S(g).hidden.Contains(id); }

  public static void sg_set_visible(SGRoot* g, uint id, bool yn)
  {
    if (yn) S(g).hidden.Remove(id); else S(g).hidden.Add(id);
    S(g).Redraw();
  }

  public static void sg_show_all(SGRoot* g)
  {
    S(g).hidden.Clear();
    S(g).Redraw();
  }

  public static void sg_set_color(SGRoot* g, uint id, int rgb)
  {
    S(g).colors[id] = rgb;
    S(g).Redraw();
  }

  // all: every instance goes back to the default colour.
  public static void sg_reset_color(SGRoot* g, uint id, bool all)
  {
    if (all) S(g).colors.Clear(); else S(g).colors.Remove(id);
    S(g).Redraw();
  }

  public static void sg_set_transparent(SGRoot* g, uint id, bool yn)
  {
    if (yn) S(g).transparent.Add(id); else S(g).transparent.Remove(id);
    S(g).Redraw();
  }

  public static void sg_reset_transparent(SGRoot* g, uint id, bool all)
  {
    if (all) S(g).transparent.Clear(); else S(g).transparent.Remove(id);
    S(g).Redraw();
  }

  // The mouse mode is a GeomView.MouseModeValue: 0x02 picks, else 0x20 pans, else a drag turns.
  class GlWindow : Control
  {
    public Scene scene;
    public int mode = 0x11;
    public double zoom = 1;
    public PointF pan;
    public float angle;
    Point last;

    public GlWindow()
    {
      DoubleBuffered = true;
      Dock = DockStyle.Fill;
      BackColor = Color.White;
    }

    public Matrix View()
    {
      Matrix m = new Matrix();
      m.Translate(pan.X, pan.Y);
      m.Rotate(angle);
      m.Scale((float) zoom, (float) zoom);
      return m;
    }

    protected override void OnPaint(PaintEventArgs e)
    {
      string how = (mode & 0x02) != 0 ? string.Format("pick 0x{0:X}", mode) : (mode & 0x20) != 0 ? "pan" : "orbit";
      e.Graphics.DrawString(string.Format("zoom {0:0.##}, mouse: {1}", zoom, how), Font, Brushes.Black, 4, 4);
      if (scene == null) return;
      e.Graphics.Transform = View();
      for (int i = 0; i < scene.placements.Count; i++)
        {
          if (!scene.Visible(i)) continue;
          uint shape = scene.placements[i].Last();
          int rgb;
          Color c = scene.colors.TryGetValue(shape, out rgb) ? Color.FromArgb(rgb) : Color.LightSteelBlue;
          RectangleF r = scene.Box(i);
          using (Brush b = scene.transparent.Contains(shape) ? (Brush) new HatchBrush(HatchStyle.WideUpwardDiagonal, c, BackColor) : new SolidBrush(c))
            e.Graphics.FillRectangle(b, r);
          e.Graphics.DrawRectangle(Pens.Black, r.X, r.Y, r.Width, r.Height);
          string label = string.Format("#{0} {1}", shape, Att(scene.d.objs[shape], "name", 0));
          if (scene.placements[i].Count > 1) label += string.Format("\nplaced by #{0}", scene.placements[i][scene.placements[i].Count - 2]);
          e.Graphics.DrawString(label, Font, Brushes.Black, r);
        }
    }

    protected override void OnMouseDown(MouseEventArgs e)
    {
      last = e.Location;
      base.OnMouseDown(e);
    }

    protected override void OnMouseMove(MouseEventArgs e)
    {
      if (e.Button == MouseButtons.Left && (mode & 0x02) == 0)
        {
          if ((mode & 0x20) != 0) pan = new PointF(pan.X + e.X - last.X, pan.Y + e.Y - last.Y);
          else angle += (e.X - last.X) / 2f;
          last = e.Location;
          Invalidate();
        }
      base.OnMouseMove(e);
    }
  }

  static GlWindow W(HWND__* h) { return Control.FromHandle((IntPtr) h) as GlWindow; }

  // A new window filling the parent window.
  public static HWND__* gl_control_create(HWND__* parent)
  {
    GlWindow w = new GlWindow();
    Control.FromHandle((IntPtr) parent).Controls.Add(w);
    return (HWND__*) w.Handle.ToPointer();
  }

  public static void gl_control_set_scene(HWND__* h, SGRoot* g)
  {
    GlWindow w = W(h);
    w.scene = S(g);
    w.scene.win = w;
    w.zoom = 1;
    w.pan = PointF.Empty;
    w.angle = 0;
    w.Invalidate();
  }

  // Before a window exists the mode reads 0 and a new one is not kept.
  public static int get_gl_control_mouse_l(HWND__* h)
  {
    GlWindow w = W(h);
    return w == null ? 0 : w.mode;
  }

  public static void set_gl_control_mouse_l(HWND__* h, int mode)
  {
    GlWindow w = W(h);
    if (w == null) return;
    w.mode = mode;
    w.Invalidate();
  }

  public static double gl_control_get_zoom(HWND__* h) { return W(h).zoom; }

  public static void gl_control_zoom(HWND__* h, double zoom)
  {
    W(h).zoom = zoom;
    W(h).Invalidate();
  }

  // Fits the visible boxes into the window; nothing without a window or with nothing visible.
  public static void gl_control_zoom_visible(HWND__* h)
  {
    GlWindow w = W(h);
    if (w == null || w.scene == null) return;
    RectangleF all = RectangleF.Empty;
    for (int i = 0; i < w.scene.placements.Count; i++)
      if (w.scene.Visible(i)) all = all.IsEmpty ? w.scene.Box(i) : RectangleF.Union(all, w.scene.Box(i));
    if (all.IsEmpty) return;
    w.zoom = 0.9 * Math.Min(w.Width / all.Width, w.Height / all.Height);
    Matrix m = new Matrix();
    m.Rotate(w.angle);
    m.Scale((float) w.zoom, (float) w.zoom);
    PointF[] c = { new PointF(all.X + all.Width / 2, all.Y + all.Height / 2) };
    m.TransformPoints(c);
    w.pan = new PointF(w.Width / 2f - c[0].X, w.Height / 2f - c[0].Y);
    w.Invalidate();
  }

  // The shape painted at window point x, y (0 for none); pt gets the point in the scene.
  public static uint gl_control_pick(HWND__* h, int x, int y, double* pt)
  {
    GlWindow w = W(h);
    PointF[] p = { new PointF(x, y) };
    Matrix m = w.View();
    m.Invert();
    m.TransformPoints(p);
    pt[0] = p[0].X;
    pt[1] = p[0].Y;
    pt[2] = 0;
    for (int i = w.scene.placements.Count - 1; i >= 0; i--)
      if (w.scene.Visible(i) && w.scene.Box(i).Contains(p[0])) return w.scene.placements[i].Last();
    return 0;
  }
}
