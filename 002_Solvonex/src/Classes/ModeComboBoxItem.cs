/*
 * Defines a designer-editable item that pairs a double value with display text, and a typed
 * collection of such items for a mode combo box. Items show their Text through ToString, and the
 * collection finds an item's position either by reference or by its numeric value.
 */
namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Windows.Forms;
  using Solvonex.Design;
  using Solvonex.Types;

  #region ModeComboBoxItem

  [DefaultProperty("Value"),
  TypeConverter(typeof(CollectionItemConverter))]
  public class ModeComboBoxItem : SubClassBase {

    private double m_Value;
    private string m_Text;

    public ModeComboBoxItem() {
      this.DoCreate();
    }

    /// <summary>
    /// The fields are assigned directly after DoCreate, skipping the setters, so neither
    /// PropertyUpdateDefault nor DoPropertyChange sees these values.
    /// </summary>
    public ModeComboBoxItem(double Value, string s) {
      this.DoCreate();
      m_Value = Value;
      m_Text = s;
    }

    protected override PlugInStandard GetPlugIn() {
      return new ModeComboBoxItemEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Mode ComboBox Item";
    }

    /// <summary>
    /// The starting values Value 0 and Text "Undefined" go through the setters, so each one passes
    /// through PropertyUpdateDefault.
    /// </summary>
    protected override void CreateObjects() {
      base.CreateObjects();
      this.Value = 0;
      this.Text = "Undefined";
    }

    #region Value

    private bool ShouldSerializeValue() {
      return this.PropertyShouldSerialize("Value");
    }

    private void ResetValue() {
      this.PropertyReset("Value");
    }

    [Description(""), Category("Solvonex")]
    public double Value {
      get { return m_Value; }
      set {
        this.PropertyUpdateDefault("Value", value);
        if(this.Value != value) {
          m_Value = value; this.DoPropertyChange(this, "Value");
        }
      }
    }

    #endregion

    #region Text

    private bool ShouldSerializeText() {
      return this.PropertyShouldSerialize("Text");
    }

    private void ResetText() {
      this.PropertyReset("Text");
    }

    [Description(""), Category("Solvonex")]
    public string Text {
      get { return m_Text; }
      set {
        this.PropertyUpdateDefault("Text", value);
        if(this.Text != value) {
          m_Text = value; this.DoPropertyChange(this, "Text");
        }
      }
    }

    #endregion

    /// <summary>
    /// A combo box that lists these items shows this text.
    /// </summary>
    public override string ToString() {
      return this.Text;
    }
  }

  #endregion

  #region ModeComboBoxItemCollection

  public class ModeComboBoxItemCollection : CollectionBase {

    /// <summary>
    /// Passes null as the owning control, for a collection not tied to a control.
    /// </summary>
    public ModeComboBoxItemCollection(): base(null) {
    }

    public ModeComboBoxItemCollection(IControlBase controlBase) : base(controlBase) {
    }

    protected override PlugInStandard GetPlugIn() {
      return new ModeComboBoxItemCollectionEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Item Collection";
    }

    public new ModeComboBoxItem this[int index] {
      // The as cast yields null for an entry that is not a ModeComboBoxItem.
      get { return List[index] as ModeComboBoxItem; }
      set { List[index] = value; }
    }

    public void CopyTo(ModeComboBoxItem[] array, int index) {
      ((System.Collections.ICollection)this).CopyTo(array, index);
    }

    public void Add(ModeComboBoxItem value) {
      List.Add(value);
    }

    public void Insert(int index, ModeComboBoxItem value) {
      List.Insert(index, value);
    }

    /// <summary>
    /// Takes a position, not an item, and an out-of-range index throws from the list.
    /// </summary>
    public void Remove(int value) {
      List.RemoveAt(value);
    }

    public int IndexOf(ModeComboBoxItem value) {
      return List.IndexOf(value);
    }

    public bool Contains(ModeComboBoxItem value) {
      return List.Contains(value);
    }

    /// <summary>
    /// Linear scan with exact double equality that returns the first matching index or -1; NaN
    /// never matches, and a stored 0.1 + 0.2 does not match 0.3.
    /// </summary>
    public int IndexOf(double value) {
      for(int i = 0; i < this.Count; i++)
        if(this[i].Value == value)
          return i;
      return -1;
    }
  }

  #endregion
}
