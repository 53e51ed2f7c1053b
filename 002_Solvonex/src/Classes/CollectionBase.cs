namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing.Design;

  using Solvonex.Delegates;
  using Solvonex.Design;

  /// <summary>
  /// Base of the item collections of a control (colour sections, pointers, discreet items, modes).
  /// An added item that is an ISubClassBase gets the owner as its ControlBase and ambient owner, so
  /// its own property changes reach the owner with the item as sender. Every insert, remove, set
  /// and clear raises ObjectAdded/ObjectRemoved with the item and then tells the owner through
  /// DoPropertyChange with this collection as sender and "Items" as the property name.
  /// </summary>
  [Editor(typeof(UITypeEditorGeneric), typeof(UITypeEditor))]
  public abstract class CollectionBase : System.Collections.CollectionBase, ISupportUITypeEditor {

    private IControlBase m_ControlBase;

    public event AddRemoveObjectEventHandler ObjectAdded;
    public event AddRemoveObjectEventHandler ObjectRemoved;

    protected CollectionBase(IControlBase controlBase) {
      m_ControlBase = controlBase;
    }

    PlugInStandard ISupportUITypeEditor.GetPlugIn() {
      return GetPlugIn();
    }

    string ISupportUITypeEditor.GetPlugInTitle() {
      return GetPlugInTitle();
    }

    protected virtual PlugInStandard GetPlugIn() {
      return null;
    }

    protected virtual string GetPlugInTitle() {
      return Const.EmptyString;
    }

    /// <summary>
    /// The owner control; null for a collection made without one.
    /// </summary>
    [Browsable(false)]
    protected IControlBase ControlBase {
      get { return m_ControlBase; }
    }

    public object this[int index] {
      get { return List[index]; }
      set { List[index] = value; }
    }

    /// <summary>
    /// Restores the default content, which is no items.
    /// </summary>
    public virtual void Reset() {
      Clear();
    }

    private void Attach(object value) {
      ISubClassBase S = value as ISubClassBase;
      if(S != null) {
        S.ControlBase = m_ControlBase;
        S.AmbientOwner = m_ControlBase as IAmbientOwner;
      }
      if(ObjectAdded != null)
        ObjectAdded(this, new ObjectEventArgs(value));
    }

    private void Detach(object value) {
      ISubClassBase S = value as ISubClassBase;
      if(S != null) {
        S.ControlBase = null;
        S.AmbientOwner = null;
      }
      if(ObjectRemoved != null)
        ObjectRemoved(this, new ObjectEventArgs(value));
    }

    private void Changed() {
      if(m_ControlBase != null)
        m_ControlBase.DoPropertyChange(this, "Items");
    }

    protected override void OnInsertComplete(int index, object value) {
      base.OnInsertComplete(index, value);
      Attach(value);
      Changed();
    }

    protected override void OnRemoveComplete(int index, object value) {
      base.OnRemoveComplete(index, value);
      Detach(value);
      Changed();
    }

    protected override void OnSetComplete(int index, object oldValue, object newValue) {
      base.OnSetComplete(index, oldValue, newValue);
      Detach(oldValue);
      Attach(newValue);
      Changed();
    }

    /// <summary>
    /// The items are taken before the list empties, so ObjectRemoved is raised for each of them.
    /// </summary>
    private object[] m_Clearing;

    protected override void OnClear() {
      base.OnClear();
      m_Clearing = new object[Count];
      InnerList.CopyTo(m_Clearing, 0);
    }

    protected override void OnClearComplete() {
      base.OnClearComplete();
      if(m_Clearing != null)
        foreach(object Item in m_Clearing)
          Detach(Item);
      m_Clearing = null;
      Changed();
    }
  }
}
