/*
 * Plain holder of three strings, Field, Data and Text, with no behaviour.
 */
namespace fenmeVex {
  public class CodeExistsListEntry {

    public string Field { get; set; }
    public string Data { get; set; }
    public string Text { get; set; }

  } // class
}
