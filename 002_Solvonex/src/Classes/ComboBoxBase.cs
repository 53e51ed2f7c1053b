/*
 * Abstract combo box base that gives derived combo boxes the same creation, loading and
 * change-notification flow as the library's other controls. A derived constructor calls DoCreate,
 * which runs CreateObjects and then SetDefaults with flags set so that DoPropertyChange holds back
 * PropertyChangedHook during both. Subclass objects registered through AddSubClass get this
 * control as their owner and receive DefaultReadBack changes. The key and selection-commit
 * overrides mark user-driven work for UserGenerated and EventSource, and LoadingBegin and
 * LoadingEnd bracket loading before Loaded runs.
 */
namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.ComponentModel.Design;
  using System.ComponentModel.Design.Serialization;
  using System.Windows.Forms;
  using System.Drawing.Design;
  using System.Drawing;

  using Solvonex.Types;
  using Solvonex.Design;

  [ToolboxItem(false), DesignerCategory("code"),
  Editor(typeof(UITypeEditorGeneric), typeof(UITypeEditor)),
  Description("Solvonex's ancestor class for all edit controls."),
  DesignerSerializer(typeof(LoadBeginEndSerializer), typeof(CodeDomSerializer))]
  public abstract class ComboBoxBase : ComboBox, IControlBase, IPropertyDefaults, IAmbientOwner, ISupportUITypeEditor {

    /// <summary>
    /// Phase flags read by the public Loading, Creating, SettingDefaults and UserGenerated
    /// properties; m_UserGenerated is true only inside the key and selection-commit overrides.
    /// </summary>
    private bool m_Loading, m_Creating, m_SettingDefaults, m_UserGenerated;

    /// <summary>
    /// Created on first use by AddSubClass, so it stays null for a control with no subclasses,
    /// which is why DefaultReadBack checks it.
    /// </summary>
    private SubClassBaseCollection m_SubClassList;

    private bool m_DefaultReadBack;
    /// <summary>
    /// The setter stores the value and pushes it to every registered subclass.
    /// </summary>
    private bool DefaultReadBack {
      get { return m_DefaultReadBack; }
      set {
        m_DefaultReadBack = value;
        if(m_SubClassList != null) {
          foreach(IPropertyDefaults P in m_SubClassList) {
            P.DefaultReadBack = value;
          }
        }
      }
    }

    /// <summary>
    /// These IAmbientOwner members hand the control's own font and colors to registered subclasses;
    /// Color and the three custom colors return Color.Empty, so this control supplies no value for
    /// them.
    /// </summary>
    Font IAmbientOwner.Font {
      get { return this.Font; }
    }

    Color IAmbientOwner.ForeColor {
      get { return this.ForeColor; }
    }

    Color IAmbientOwner.BackColor {
      get { return this.BackColor; }
    }

    Color IAmbientOwner.Color {
      get { return Color.Empty; }
    }

    Color IAmbientOwner.CustomColor1 {
      get { return Color.Empty; }
    }

    Color IAmbientOwner.CustomColor2 {
      get { return Color.Empty; }
    }

    Color IAmbientOwner.CustomColor3 {
      get { return Color.Empty; }
    }

    /// <summary>
    /// Goes through the private property so that a write through the interface also reaches every
    /// registered subclass.
    /// </summary>
    bool IPropertyDefaults.DefaultReadBack {
      get { return this.DefaultReadBack; }
      set { this.DefaultReadBack = value; }
    }

    PlugInStandard ISupportUITypeEditor.GetPlugIn() {
      return GetPlugIn();
    }

    string ISupportUITypeEditor.GetPlugInTitle() {
      return GetPlugInTitle();
    }

    /// <summary>
    /// Reads always give false and writes are ignored, and DoAutoSize and DoAutoSizeSpecialOffset
    /// have empty bodies, so auto-size requests have no effect on this control.
    /// </summary>
    bool IControlBase.FreezeAutoSize {
      get { return false; }
      set { }
    }

    Control IControlBase.Control {
      get { return this; }
    }

    void IControlBase.SetComponentDefaults() {
    }

    void IControlBase.ForceDesignerChange() {
      this.ForceDesignerChange();
    }

    void IControlBase.DoAutoSize() {
      this.DoAutoSize();
    }

    void IControlBase.DoAutoSizeSpecialOffset(int specialOffset) {
      this.DoAutoSizeSpecialOffset(specialOffset);
    }

    void IControlBase.DoPropertyChange(object sender, string propertyName) {
      this.DoPropertyChange(sender, propertyName);
    }

    /// <summary>
    /// Call from a derived constructor. Creating and then SettingDefaults are each cleared in a
    /// finally block, so an exception does not leave DoPropertyChange silenced. The backing field
    /// is written directly, not through the DefaultReadBack setter, so the cleared value is not
    /// pushed to subclasses.
    /// </summary>
    protected void DoCreate() {
      m_Creating = true;
      m_DefaultReadBack = false;

      try {
        CreateObjects();
      }
      finally {
        m_Creating = false;
      }

      m_SettingDefaults = true;
      try {
        SetDefaults();
      }
      finally {
        m_SettingDefaults = false;
      }
    }

    /// <summary>
    /// A new instance starts at 100 by 20 pixels, and ResetSize restores this size.
    /// </summary>
    protected override Size DefaultSize {
      get { return new Size(100, 20); }
    }


    protected virtual PlugInStandard GetPlugIn() {
      return null;
    }

    protected virtual string GetPlugInTitle() {
      return Const.EmptyString;
    }

    /// <summary>
    /// The designer finds this through the Reset-plus-property-name convention for the Size
    /// property below.
    /// </summary>
    private void ResetSize() {
      this.Size = this.DefaultSize;
    }

    /// <summary>
    /// Redeclared only to add RefreshProperties.All, so the property grid refreshes every property
    /// after Size changes.
    /// </summary>
    [RefreshProperties(RefreshProperties.All)]
    public new Size Size {
      get { return base.Size; }
      set { base.Size = value; }
    }

    [RefreshProperties(RefreshProperties.All)]
    public new Font Font {
      get { return base.Font; }
      set {
        // Only a font that differs by GPFunctions.Equals is stored and reported as "Font".
        if(!GPFunctions.Equals(base.Font, value)) {
          base.Font = value;
          DoPropertyChange(this, "Font");
        }
      }
    }

    /// <summary>
    /// Unlike Font, the ForeColor and BackColor setters store a changed value without calling
    /// DoPropertyChange.
    /// </summary>
    public new Color ForeColor {
      get { return base.ForeColor; }
      set {
        if(base.ForeColor != value) {
          base.ForeColor = value;
        }
      }
    }

    public new Color BackColor {
      get { return base.BackColor; }
      set {
        if(base.BackColor != value) {
          base.BackColor = value;
        }
      }
    }

    /// <summary>
    /// A subclass added after DefaultReadBack was set does not receive the current value here.
    /// </summary>
    protected void AddSubClass(ISubClassBase value) {
      if(m_SubClassList == null) {
        m_SubClassList = new SubClassBaseCollection();
      }
      m_SubClassList.Add(value);
      value.ControlBase = this;
      value.AmbientOwner = this;
    }

    /// <summary>
    /// Notifications are dropped while CreateObjects or SetDefaults run under DoCreate, but those
    /// raised during loading still reach the hook.
    /// </summary>
    protected void DoPropertyChange(object sender, string propertyName) {
      if(this.Creating)
        return;
      if(this.SettingDefaults)
        return;
      PropertyChangedHook(sender, propertyName);
    }

    protected virtual void PropertyChangedHook(object sender, string propertyName) {
    }

    protected void DoAutoSize() {
    }

    protected void DoAutoSizeSpecialOffset(int specialOffset) {
    }

    /// <summary>
    /// Tells the designer's change service that the component changed, so the designer treats it as
    /// modified; outside a designer the lookup returns null and nothing happens.
    /// </summary>
    protected void ForceDesignerChange() {
      IComponentChangeService I = (IComponentChangeService)this.GetService(typeof(IComponentChangeService));
      if(I != null)
        I.OnComponentChanged(this, null, null, null);
    }

    [Browsable(false)]
    public EventSource EventSource {
      get {
        if(m_UserGenerated)
          return EventSource.User;
        return EventSource.Source;
      }
    }

    protected virtual void CreateObjects() {
    }

    protected virtual void Loaded() {
    }

    protected virtual void SetDefaults() {
    }

    [Browsable(false)]
    public bool Loading {
      get { return m_Loading; }
    }

    [Browsable(false)]
    public bool Creating {
      get { return m_Creating; }
    }

    [Browsable(false)]
    public bool SettingDefaults {
      get { return m_SettingDefaults; }
    }

    [Browsable(false)]
    public bool Designing {
      get { return this.DesignMode; }
    }

    [Browsable(false)]
    public bool UserGenerated {
      get { return m_UserGenerated; }
    }

    public void LoadingBegin() {
      m_Loading = true;
    }

    /// <summary>
    /// The flag is cleared before Loaded runs, so Loading reads false inside Loaded.
    /// </summary>
    public void LoadingEnd() {
      m_Loading = false;
      this.Loaded();
    }

    protected virtual void InternalOnKeyDown(KeyEventArgs e) {
    }

    protected virtual void InternalOnKeyUp(KeyEventArgs e) {
    }

    protected virtual void InternalOnKeyPress(KeyPressEventArgs e) {
    }

    protected virtual void InternalOnSelectionChangeCommitted(EventArgs e) {
    }

    protected virtual void InternalOnSelectedIndexChanged(EventArgs e) {
    }

    /// <summary>
    /// base.OnKeyDown raises KeyDown before the flag is set, so event subscribers see
    /// EventSource.Source and only InternalOnKeyDown sees User; OnKeyUp and OnKeyPress follow the
    /// same order.
    /// </summary>
    protected override void OnKeyDown(KeyEventArgs e) {
      base.OnKeyDown(e);
      try {
        m_UserGenerated = true;
        this.InternalOnKeyDown(e);
      }
      finally {
        m_UserGenerated = false;
      }
    }

    protected override void OnKeyUp(KeyEventArgs e) {
      base.OnKeyUp(e);
      try {
        m_UserGenerated = true;
        this.InternalOnKeyUp(e);
      }
      finally {
        m_UserGenerated = false;
      }
    }

    protected override void OnKeyPress(KeyPressEventArgs e) {
      base.OnKeyPress(e);
      try {
        m_UserGenerated = true;
        this.InternalOnKeyPress(e);
      }
      finally {
        m_UserGenerated = false;
      }
    }

    /// <summary>
    /// Here the flag is set before the base call, so SelectionChangeCommitted subscribers see
    /// EventSource.User as well as the internal hook.
    /// </summary>
    protected override void OnSelectionChangeCommitted(EventArgs e) {
      try {
        m_UserGenerated = true;
        base.OnSelectionChangeCommitted(e);
        this.InternalOnSelectionChangeCommitted(e);
      }
      finally {
        m_UserGenerated = false;
      }
    }

    /// <summary>
    /// Leaves the flag alone, so handlers report User only when the index change is raised inside
    /// one of the flagged handlers above.
    /// </summary>
    protected override void OnSelectedIndexChanged(EventArgs e) {
      base.OnSelectedIndexChanged(e);
      this.InternalOnSelectedIndexChanged(e);
    }

    public void ShowEditorCustom(bool designTimeStyle, bool modal) {
      // Uses the editor declared by the Editor attribute; if it is not a UITypeEditorGeneric,
      // nothing is shown.
      UITypeEditorGeneric Editor = (TypeDescriptor.GetEditor(this, typeof(UITypeEditor))) as UITypeEditorGeneric;
      if(Editor == null)
        return;
      Editor.EditValue(this, designTimeStyle, modal);
    }
  }
}
