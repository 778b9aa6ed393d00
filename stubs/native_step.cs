// Stand-in for the native STEP data library that GeomView (src/stepctl) calls through
// NativeMethods, with its types RoseDesign and RoseObject; compiled into stepctl. A plain Part 21 reader: a
// design keeps its instances by id with their type names, the header's schema name and the
// instances of each type; a complex instance is an instance of each of its parts. The attributes
// of the product-structure types (table Atts) are read by name, each part's by that part's names,
// as a string or as the instance they refer to.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;

public struct RoseDesign { public int index; }

public struct RoseObject { public int design; public uint id; }

public static unsafe partial class NativeMethods
{
  // Attribute names in file order.
  static readonly Dictionary<string, string[]> Atts = new Dictionary<string, string[]>
  {
    { "product", new[] { "id", "name", "description", "frame_of_reference" } },
    { "product_definition_formation", new[] { "id", "description", "of_product" } },
    { "product_definition_formation_with_specified_source", new[] { "id", "description", "of_product", "make_or_buy" } },
    { "product_definition", new[] { "id", "description", "formation", "frame_of_reference" } },
    { "next_assembly_usage_occurrence", new[] { "id", "name", "description", "relating_product_definition", "related_product_definition", "reference_designator" } },
    { "product_definition_shape", new[] { "name", "description", "definition" } },
    { "shape_definition_representation", new[] { "definition", "used_representation" } },
    { "shape_representation", new[] { "name", "items", "context_of_items" } },
    { "representation_relationship", new[] { "name", "description", "rep_1", "rep_2" } },
    { "shape_representation_relationship", new[] { "name", "description", "rep_1", "rep_2" } },
    { "context_dependent_shape_representation", new[] { "representation_relation", "represented_product_relation" } },
  };

  // parts: each type's values, one type for a simple instance.
  internal class Inst { public uint id; public string type; public Dictionary<string, List<object>> parts; public RoseObject* ptr; }

  internal class Design
  {
    public string schema;
    public Dictionary<uint, Inst> objs = new Dictionary<uint, Inst>();
    public Dictionary<string, List<Inst>> extents = new Dictionary<string, List<Inst>>();
    public List<Inst> Extent(string type)
    {
      List<Inst> l;
      return extents.TryGetValue(type.ToLowerInvariant(), out l) ? l : new List<Inst>();
    }
  }

  static readonly List<Design> Designs = new List<Design>();
  static readonly List<string> Types = new List<string>();
  static readonly Dictionary<string, IntPtr> Strings = new Dictionary<string, IntPtr>();

  // Strings handed out stay allocated, one copy for each text.
  static sbyte* Native(string s)
  {
    IntPtr p;
    if (!Strings.TryGetValue(s, out p)) Strings[s] = p = Marshal.StringToHGlobalAnsi(s);
    return (sbyte*) p;
  }

  static string Text(sbyte* s) { return Marshal.PtrToStringAnsi((IntPtr) s); }

  static Design D(RoseDesign* d) { return Designs[d->index]; }

  static Inst I(RoseObject* o) { return Designs[o->design].objs[o->id]; }

  // The value of a named attribute, from the first part that has it; for a list, its element i.
  // Null where no part has such an attribute.
  static object Att(Inst x, string att, int i)
  {
    foreach (KeyValuePair<string, List<object>> part in x.parts)
      {
        string[] names;
        int n = Atts.TryGetValue(part.Key, out names) ? Array.IndexOf(names, att) : -1;
        if (n < 0 || n >= part.Value.Count) continue;
        List<object> list = part.Value[n] as List<object>;
        return list == null ? part.Value[n] : i < list.Count ? list[i] : null;
      }
    return null;
  }

  // The id an attribute refers to, 0 for none.
  static uint Ref(Design d, uint id, string att)
  {
    Inst x;
    object r = d.objs.TryGetValue(id, out x) ? Att(x, att, 0) : null;
    return r is uint ? (uint) r : 0;
  }

  // Null when the file cannot be read or is no Part 21 file.
  public static RoseDesign* rose_read_design(sbyte* filename)
  {
    Design d = new Design();
    try
      {
        string s = Regex.Replace(File.ReadAllText(Text(filename)), @"/\*.*?\*/", " ", RegexOptions.Singleline);
        Match schema = Regex.Match(s, @"FILE_SCHEMA\s*\(\s*\(\s*'([^']*)'");
        if (schema.Success) d.schema = schema.Groups[1].Value;
        Match data = Regex.Match(s, @"ENDSEC\s*;\s*DATA\s*;");
        if (!data.Success) return null;
        Reader r = new Reader(s, data.Index + data.Length);
        for (Inst x = r.Next(); x != null; x = r.Next())
          {
            x.ptr = (RoseObject*) Marshal.AllocHGlobal(sizeof(RoseObject));
            x.ptr->design = Designs.Count;
            x.ptr->id = x.id;
            d.objs[x.id] = x;
            foreach (string t in x.parts.Keys)
              {
                if (!d.extents.ContainsKey(t)) d.extents[t] = new List<Inst>();
                d.extents[t].Add(x);
              }
          }
      }
    catch (SystemException)
      {
        return null;
      }
    RoseDesign* p = (RoseDesign*) Marshal.AllocHGlobal(sizeof(RoseDesign));
    p->index = Designs.Count;
    Designs.Add(d);
    return p;
  }

  public static sbyte* stix_get_schema_name(RoseDesign* d)
  {
    return d == null || D(d).schema == null ? null : Native(D(d).schema);
  }

  public static RoseObject* rose_find_object(RoseDesign* d, uint id)
  {
    Inst x;
    return D(d).objs.TryGetValue(id, out x) ? x.ptr : null;
  }

  public static uint rose_object_id(RoseObject* o) { return o->id; }

  public static int rose_object_type(RoseObject* o)
  {
    string t = I(o).type;
    if (!Types.Contains(t)) Types.Add(t);
    return Types.IndexOf(t);
  }

  public static sbyte* rose_op_name(int type) { return Native(Types[type]); }

  public static int rose_extent_size(RoseDesign* d, sbyte* type) { return D(d).Extent(Text(type)).Count; }

  public static RoseObject* rose_extent_get(RoseDesign* d, sbyte* type, int i) { return D(d).Extent(Text(type))[i].ptr; }

  // A string attribute's text; null for any other value.
  public static sbyte* rose_get_attribute_ptr(RoseObject* o, sbyte* att, int i)
  {
    string s = Att(I(o), Text(att), i) as string;
    return s == null ? null : Native(s);
  }

  public static RoseObject* rose_get_attribute_obj(RoseObject* o, sbyte* att, int i)
  {
    object r = Att(I(o), Text(att), i);
    Inst x;
    return r is uint && Designs[o->design].objs.TryGetValue((uint) r, out x) ? x.ptr : null;
  }

  // Reads the DATA section: "#id=TYPE(...);" and complex "#id=(A(...)B(...));" records, whose
  // type is the lower-case name (names joined by a blank for a complex one), each part with its
  // own values. Values: a string, a reference (uint), a list; others (numbers, enumerations, $,
  // *) are kept as null.
  class Reader
  {
    readonly string s;
    int p;

    public Reader(string text, int start) { s = text; p = start; }

    char Peek()
    {
      while (p < s.Length && char.IsWhiteSpace(s[p])) p++;
      if (p >= s.Length) throw new FormatException("unexpected end of the file");
      return s[p];
    }

    bool Eat(char c)
    {
      if (Peek() != c) return false;
      p++;
      return true;
    }

    void Expect(char c)
    {
      if (!Eat(c)) throw new FormatException(string.Format("'{0}' expected at {1}", c, p));
    }

    string Name()
    {
      int b = p;
      while (p < s.Length && (char.IsLetterOrDigit(s[p]) || s[p] == '_')) p++;
      return s.Substring(b, p - b);
    }

    // The next instance; null at the end of the section.
    public Inst Next()
    {
      if (!Eat('#')) return null;
      Inst x = new Inst { id = uint.Parse(Name()), parts = new Dictionary<string, List<object>>() };
      Expect('=');
      bool complex = Eat('(');
      List<string> names = new List<string>();
      do
        {
          Peek();
          names.Add(Name().ToLowerInvariant());
          x.parts[names[names.Count - 1]] = List();
        }
      while (complex && !Eat(')'));
      x.type = string.Join(" ", names);
      Expect(';');
      return x;
    }

    List<object> List()
    {
      Expect('(');
      List<object> l = new List<object>();
      if (Eat(')')) return l;
      do l.Add(Value()); while (Eat(','));
      Expect(')');
      return l;
    }

    object Value()
    {
      char c = Peek();
      if (c == '(') return List();
      if (c == '#')
        {
          p++;
          return uint.Parse(Name());
        }
      if (c == '\'')
        {
          StringBuilder b = new StringBuilder();
          for (p++; !(s[p] == '\'' && (p + 1 >= s.Length || s[p + 1] != '\'')); p++)
            {
              b.Append(s[p]);
              if (s[p] == '\'') p++;
            }
          p++;
          return b.ToString();
        }
      if (char.IsLetter(c))
        {
          Name();
          return List();
        }
      while (p < s.Length && s[p] != ',' && s[p] != ')') p++;
      return null;
    }
  }
}
