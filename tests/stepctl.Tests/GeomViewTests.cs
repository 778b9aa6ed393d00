/*
 * Drives a GeomView docked in a form through xunit. Each test writes STEP text to a uniquely named
 * temporary file, opens it, and checks the product and shape trees, attributes read by name, empty
 * answers for zero or unknown ids, and the scene's visibility, colour and picking. The scene tests
 * show the form and read the painted child window back pixel by pixel to find a colour. They then
 * click that point through the control's protected mouse handler, so PickShape fires as it would
 * for a real click.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using stepctl;
using Xunit;

// On tests/Common/assembly.stp (its comment tells what it holds).
public class GeomViewTests : IDisposable
{
  /// <summary>
  /// xunit builds a new instance for each test, so every test gets its own form and view, and
  /// Dispose frees the form with the view inside it.
  /// </summary>
  readonly Form form = new Form();
  readonly GeomView view = new GeomView();

  public GeomViewTests()
  {
    form.ClientSize = new Size(800, 400);
    view.Dock = DockStyle.Fill;
    form.Controls.Add(view);
  }

  public void Dispose() { form.Dispose(); }

  /// <summary>
  /// Read once for the class from the test output folder, so assembly.stp has to be copied beside
  /// the test assembly.
  /// </summary>
  static readonly string Assembly = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "assembly.stp"));

  bool Open(string text)
  {
    string fn = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".stp");
    File.WriteAllText(fn, text);
    return view.Open(fn);
  }

  // The product tree as ProjectTree walks it: products, their occurrences and shapes, then the
  // shapes no product holds; a placed shape names its relation and the occurrence it places.
  [Fact]
  public void ProductTreeAsProjectTreeWalksIt()
  {
    Assert.True(Open(Assembly));
    StringBuilder tree = new StringBuilder();
    // Products are walked before free shapes, as in the expected text. Shape lists shapes again
    // under the assembly shape through their relations, so #51 and its thread appear twice.
    foreach (long id in view.GetProductRoots()) Product(tree, "", id, 0);
    foreach (long id in view.GetShapeRoots()) Shape(tree, "", id, 0);
    Assert.Equal(
      "#3 ASSY\n" +
      "  #12 BOLT by #30\n" +
      "    #51 bolt shape\n" +
      "      #54 thread by #74 for #0\n" +
      "  #22 NUT by #31\n" +
      "    #52 nut shape\n" +
      "  #50 assembly shape\n" +
      "    #51 bolt shape by #70 for #30\n" +
      "      #54 thread by #74 for #0\n" +
      "    #52 nut shape by #71 for #31\n" +
      "#53 loose shape\n", tree.ToString());
  }

  void Product(StringBuilder tree, string indent, long pdef, long rel)
  {
    // A root has rel 0 and gets no suffix; a child names the relation that reached it, as in #12
    // BOLT by #30.
    tree.AppendFormat("{0}#{1} {2}{3}\n", indent, pdef, view.GetProductIdentifier(pdef), rel == 0 ? "" : " by #" + rel);
    foreach (long id in view.GetProductRels(pdef)) Product(tree, indent + "  ", view.GetRelChildProduct(id), id);
    foreach (long id in view.GetProductShapes(pdef)) Shape(tree, indent + "  ", id, 0);
  }

  void Shape(StringBuilder tree, string indent, long shape, long rel)
  {
    // A placed shape also names the occurrence of its relation; relation #74 gives #0 because no
    // occurrence belongs to it.
    tree.AppendFormat("{0}#{1} {2}{3}\n", indent, shape, view.GetInstanceNameAtt(shape),
      rel == 0 ? "" : " by #" + rel + " for #" + view.GetProductRelFromShapeRel(rel));
    foreach (long id in view.GetShapeRels(shape)) Shape(tree, indent + "  ", view.GetRelChildShape(id), id);
  }

  [Fact]
  public void AttributesAreReadByNameThroughFormationAndProduct()
  {
    Assert.True(Open(Assembly));
    Assert.Equal("CONFIG_CONTROL_DESIGN", view.GetHeaderSchema());
    Assert.Equal("PRODUCT_DEFINITION", view.GetInstanceType(12));
    // Id 12 leads to its formation 11 and then to product 10, whose name is read below.
    Assert.Equal(11, view.GetProductFormationID(12));
    Assert.Equal(10, view.GetProductBaseID(12));
    Assert.Equal("Bolt's head", view.GetInstanceNameAtt(10));
    Assert.Equal("first issue", view.GetInstanceDescAtt(2));
    Assert.Equal("D1", view.GetInstanceIdAtt(3));
    // a type without the attribute, or one outside the product structure, gives none
    Assert.Null(view.GetInstanceNameAtt(3));
    Assert.Null(view.GetInstanceNameAtt(6));
  }

  [Fact]
  public void ZeroAndMissingIdsGiveNothing()
  {
    // With no file open, the view has no roots and no scene nodes.
    Assert.Empty(view.GetProductRoots());
    Assert.False(view.IsSceneGraph(50));
    Assert.False(Open("not a STEP file"));
    Assert.True(Open(Assembly));
    Assert.Equal(string.Empty, view.GetInstanceType(0));
    Assert.Equal(string.Empty, view.GetInstanceType(999));
    Assert.Equal(0, view.GetRelChildProduct(0));
    Assert.Equal(0, view.GetProductRelFromShapeRel(0));
    Assert.Equal(0, view.GetProductBaseID(999));
    Assert.Empty(view.GetProductShapes(1));
  }

  // Shapes, relations, the products that own shapes and the occurrences relations place are in
  // the scene; each is shown, hidden and coloured on its own, and a pick reports what is painted,
  // in the mouse mode set before the file was open.
  [Fact]
  public void SceneKeepsVisibilityAndColourAndPicksWhatIsPainted()
  {
    // Set while no window exists; the click below reports #53 only if this mode reaches the window
    // that Open creates.
    view.MouseMode = GeomView.MouseModeValue.PickSolid;
    Assert.True(Open(Assembly));
    foreach (long id in new long[] { 3, 12, 30, 50, 51, 70, 71, 74 }) Assert.True(view.IsSceneGraph(id));
    Assert.False(view.IsSceneGraph(1));
    Assert.False(view.IsSceneGraph(2));

    form.Show();
    Control win = view.Controls[0];
    List<long> picked = new List<long>();
    view.PickShape += (eid, x, y, z) => picked.Add(eid);

    view.ColorInstance(53, Color.Red.ToArgb());
    // At this point only #53 is red, so the first red pixel lies in its box; .Value fails the test
    // if none is painted.
    Point at = Find(win, Color.Red).Value;
    Click(win, at);
    Assert.Equal(new List<long> { 53 }, picked);

    view.ColorDefault(53, false);
    Assert.Null(Find(win, Color.Red));

    view.ColorInstance(53, Color.Red.ToArgb());
    view.VisibleInstance(53, false);
    Assert.False(view.IsVisible(53));
    Assert.Null(Find(win, Color.Red));
    // The same point picks nothing while #53 is hidden, so the list keeps its single entry.
    Click(win, at);
    Assert.Single(picked);

    view.VisibleAll();
    Assert.True(view.IsVisible(53));
    Assert.NotNull(Find(win, Color.Red));
  }

  // Hiding an occurrence hides the shapes its relation places, not the shape itself.
  [Fact]
  public void HidingAnOccurrenceHidesWhatItsRelationPlaces()
  {
    Assert.True(Open(Assembly));
    form.Show();
    Control win = view.Controls[0];
    view.ColorInstance(52, Color.Red.ToArgb());
    Assert.NotNull(Find(win, Color.Red));
    // #52 is painted only where relation #71 places it under the assembly shape. Hiding its
    // occurrence #31 therefore leaves no red box, while #52's own flag stays visible.
    view.VisibleInstance(31, false);
    Assert.True(view.IsVisible(52));
    Assert.Null(Find(win, Color.Red));
  }

  static Point? Find(Control win, Color c)
  {
    using (Bitmap bmp = new Bitmap(win.Width, win.Height))
      {
        win.DrawToBitmap(bmp, new Rectangle(0, 0, win.Width, win.Height));
        // Every second pixel in each direction is scanned, which is enough for boxes many pixels
        // wide; the first match in row order is returned.
        for (int y = 0; y < bmp.Height; y += 2)
          for (int x = 0; x < bmp.Width; x += 2)
            if (bmp.GetPixel(x, y).ToArgb() == c.ToArgb()) return new Point(x, y);
      }
    return null;
  }

  static void Click(Control win, Point at)
  {
    // OnMouseClick is protected, so reflection raises a left click at the point without a real
    // mouse.
    typeof(Control).GetMethod("OnMouseClick", BindingFlags.Instance | BindingFlags.NonPublic)
      .Invoke(win, new object[] { new MouseEventArgs(MouseButtons.Left, 1, at.X, at.Y, 0) });
  }
}
