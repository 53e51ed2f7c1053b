namespace Solvonex.Classes {

  using System;
  using System.Collections;
  using System.ComponentModel;
  using System.Drawing;
  using System.Drawing.Design;
  using System.Reflection;

  using Solvonex.Design;

  /// <summary>
  /// Base of every sub-object of a control (value, scale, pointer, text layout, border...). It has
  /// the same default machinery as ControlBase: DoCreate runs CreateObjects and then SetDefaults,
  /// and every value a property setter hands to PropertyUpdateDefault while this object, the object
  /// that holds it or its owner control is creating or setting defaults becomes the recorded
  /// default. ShouldSerialize and ResetToDefault compare with and restore those defaults. Property
  /// changes go to the owner control's DoPropertyChange with this object as the sender.
  /// </summary>
  [TypeConverter(typeof(ExpandableObjectConverter)),
  Editor(typeof(UITypeEditorGeneric), typeof(UITypeEditor))]
  public abstract class SubClassBase : ISubClassBase, IPropertyDefaults, ISupportUITypeEditor {

    private IControlBase m_ControlBase;
    private IAmbientOwner m_AmbientOwner;
    private SubClassBase m_Parent;
    private SubClassBaseCollection m_SubClassList;

    private bool m_Creating, m_SettingDefaults, m_GettingDefault, m_DefaultReadBack;

    private Hashtable m_Defaults = new Hashtable();
    private ArrayList m_PropertyNames = new ArrayList();

    private Color m_Color, m_ForeColor, m_BackColor;
    private Font m_Font;
    private bool m_Visible;

    #region Interfaces

    IControlBase ISubClassBase.ControlBase {
      set {
        m_ControlBase = value;
        if(m_SubClassList != null)
          foreach(ISubClassBase S in m_SubClassList)
            S.ControlBase = value;
      }
    }

    IAmbientOwner ISubClassBase.AmbientOwner {
      set {
        m_AmbientOwner = value;
        if(m_SubClassList != null)
          foreach(ISubClassBase S in m_SubClassList)
            S.AmbientOwner = value;
      }
    }

    bool ISubClassBase.ShouldSerialize() {
      return this.ShouldSerialize();
    }

    void ISubClassBase.ResetToDefault() {
      this.ResetToDefault();
    }

    bool IPropertyDefaults.DefaultReadBack {
      get { return m_DefaultReadBack; }
      set {
        m_DefaultReadBack = value;
        if(m_SubClassList != null)
          foreach(IPropertyDefaults P in m_SubClassList)
            P.DefaultReadBack = value;
      }
    }

    PlugInStandard ISupportUITypeEditor.GetPlugIn() {
      return GetPlugIn();
    }

    string ISupportUITypeEditor.GetPlugInTitle() {
      return GetPlugInTitle();
    }

    #endregion

    #region Creation and defaults

    /// <summary>
    /// Derived constructors call this once. The base properties get their defaults first: visible,
    /// and no own Color, ForeColor, BackColor or Font, so those follow the owner control. Objects
    /// are created next, so that SetDefaults can assign their properties. Both flags are cleared
    /// in finally blocks.
    /// </summary>
    protected void DoCreate() {
      m_Creating = true;
      try {
        this.Visible = true;
        this.Color = Color.Empty;
        this.ForeColor = Color.Empty;
        this.BackColor = Color.Empty;
        this.Font = null;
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

    protected virtual void CreateObjects() {
    }

    protected virtual void SetDefaults() {
    }

    protected virtual PlugInStandard GetPlugIn() {
      return null;
    }

    protected virtual string GetPlugInTitle() {
      return Const.EmptyString;
    }

    /// <summary>
    /// Registers a nested sub-object. It shares this object's owner control and ambient owner, and
    /// records its defaults while this object does.
    /// </summary>
    protected void AddSubClass(ISubClassBase value) {
      if(m_SubClassList == null)
        m_SubClassList = new SubClassBaseCollection();
      m_SubClassList.Add(value);
      SubClassBase S = value as SubClassBase;
      if(S != null)
        S.m_Parent = this;
      value.ControlBase = m_ControlBase;
      value.AmbientOwner = m_AmbientOwner;
    }

    [Browsable(false)]
    protected bool Creating {
      get { return m_Creating; }
    }

    [Browsable(false)]
    protected bool SettingDefaults {
      get { return m_SettingDefaults; }
    }

    /// <summary>
    /// True while a default is read or compared. Getters that inherit an unset value from the
    /// owner return the raw field instead, so the recorded default stays unset.
    /// </summary>
    [Browsable(false)]
    protected bool GettingDefault {
      get { return m_GettingDefault || m_DefaultReadBack; }
    }

    private bool RecordingDefaults {
      get {
        if(m_Creating || m_SettingDefaults)
          return true;
        if(m_Parent != null)
          return m_Parent.RecordingDefaults;
        if(m_ControlBase != null)
          return m_ControlBase.Creating || m_ControlBase.SettingDefaults;
        return false;
      }
    }

    /// <summary>
    /// Property setters call this on every assignment, before their change check. The value is
    /// recorded as the default only while creating or setting defaults.
    /// </summary>
    protected void PropertyUpdateDefault(string propertyName, object value) {
      if(!m_PropertyNames.Contains(propertyName))
        m_PropertyNames.Add(propertyName);
      if(RecordingDefaults)
        m_Defaults[propertyName] = value;
    }

    private object GetDefault(PropertyInfo P) {
      if(m_Defaults.ContainsKey(P.Name))
        return m_Defaults[P.Name];
      if(P.PropertyType.IsValueType)
        return Activator.CreateInstance(P.PropertyType);
      return null;
    }

    /// <summary>
    /// True when the property's own (not inherited) value differs from its recorded default. A
    /// property that never had a default compares with the empty value of its type.
    /// </summary>
    protected bool PropertyShouldSerialize(string propertyName) {
      PropertyInfo P = GPFunctions.GetProperty(this, propertyName);
      if(P == null || !P.CanRead)
        return false;
      object Value;
      m_GettingDefault = true;
      try {
        Value = P.GetValue(this, null);
      }
      finally {
        m_GettingDefault = false;
      }
      return !object.Equals(Value, GetDefault(P));
    }

    /// <summary>
    /// Assigns the recorded default through the property's setter.
    /// </summary>
    protected void PropertyReset(string propertyName) {
      PropertyInfo P = GPFunctions.GetProperty(this, propertyName);
      if(P == null || !P.CanWrite)
        return;
      P.SetValue(this, GetDefault(P), null);
    }

    /// <summary>
    /// True when any property or nested sub-object differs from its default.
    /// </summary>
    public bool ShouldSerialize() {
      foreach(string Name in m_PropertyNames)
        if(PropertyShouldSerialize(Name))
          return true;
      if(m_SubClassList != null)
        foreach(ISubClassBase S in m_SubClassList)
          if(S.ShouldSerialize())
            return true;
      return false;
    }

    /// <summary>
    /// Restores every property and nested sub-object to its default.
    /// </summary>
    public void ResetToDefault() {
      foreach(string Name in m_PropertyNames.ToArray())
        PropertyReset(Name);
      if(m_SubClassList != null)
        foreach(ISubClassBase S in m_SubClassList)
          S.ResetToDefault();
    }

    #endregion

    #region Owner

    /// <summary>
    /// The control that owns this object; null until it is added to one.
    /// </summary>
    [Browsable(false)]
    protected IControlBase ControlBase {
      get { return m_ControlBase; }
    }

    [Browsable(false)]
    protected IAmbientOwner AmbientOwner {
      get { return m_AmbientOwner; }
    }

    /// <summary>
    /// Changes made while this object is creating or setting its defaults are not passed on.
    /// Otherwise the owner control receives the change with the given sender.
    /// </summary>
    protected void DoPropertyChange(object sender, string propertyName) {
      if(m_Creating || m_SettingDefaults)
        return;
      if(m_ControlBase != null)
        m_ControlBase.DoPropertyChange(sender, propertyName);
    }

    #endregion

    #region Visible

    private bool ShouldSerializeVisible() {
      return PropertyShouldSerialize("Visible");
    }

    private void ResetVisible() {
      PropertyReset("Visible");
    }

    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool Visible {
      get { return m_Visible; }
      set {
        PropertyUpdateDefault("Visible", value);
        if(m_Visible != value) {
          m_Visible = value;
          DoPropertyChange(this, "Visible");
        }
      }
    }

    #endregion

    #region Color

    private bool ShouldSerializeColor() {
      return PropertyShouldSerialize("Color");
    }

    private void ResetColor() {
      PropertyReset("Color");
    }

    /// <summary>
    /// An unset (Empty) Color follows the owner's ambient Color.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color Color {
      get {
        if(!GettingDefault && m_Color == Color.Empty && m_AmbientOwner != null)
          return m_AmbientOwner.Color;
        return m_Color;
      }
      set {
        PropertyUpdateDefault("Color", value);
        if(m_Color != value) {
          m_Color = value;
          DoPropertyChange(this, "Color");
        }
      }
    }

    #endregion

    #region ForeColor

    private bool ShouldSerializeForeColor() {
      return PropertyShouldSerialize("ForeColor");
    }

    private void ResetForeColor() {
      PropertyReset("ForeColor");
    }

    /// <summary>
    /// An unset (Empty) ForeColor follows the owner control's ForeColor.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color ForeColor {
      get {
        if(!GettingDefault && m_ForeColor == Color.Empty && m_AmbientOwner != null)
          return m_AmbientOwner.ForeColor;
        return m_ForeColor;
      }
      set {
        PropertyUpdateDefault("ForeColor", value);
        if(m_ForeColor != value) {
          m_ForeColor = value;
          DoPropertyChange(this, "ForeColor");
        }
      }
    }

    #endregion

    #region BackColor

    private bool ShouldSerializeBackColor() {
      return PropertyShouldSerialize("BackColor");
    }

    private void ResetBackColor() {
      PropertyReset("BackColor");
    }

    /// <summary>
    /// An unset (Empty) BackColor follows the owner control's BackColor.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color BackColor {
      get {
        if(!GettingDefault && m_BackColor == Color.Empty && m_AmbientOwner != null)
          return m_AmbientOwner.BackColor;
        return m_BackColor;
      }
      set {
        PropertyUpdateDefault("BackColor", value);
        if(m_BackColor != value) {
          m_BackColor = value;
          DoPropertyChange(this, "BackColor");
        }
      }
    }

    #endregion

    #region Font

    private bool ShouldSerializeFont() {
      return PropertyShouldSerialize("Font");
    }

    private void ResetFont() {
      PropertyReset("Font");
    }

    /// <summary>
    /// An unset (null) Font follows the owner control's Font.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Font Font {
      get {
        if(!GettingDefault && m_Font == null && m_AmbientOwner != null)
          return m_AmbientOwner.Font;
        return m_Font;
      }
      set {
        PropertyUpdateDefault("Font", value);
        if(!GPFunctions.Equals(m_Font, value)) {
          m_Font = value;
          DoPropertyChange(this, "Font");
        }
      }
    }

    #endregion
  }
}
