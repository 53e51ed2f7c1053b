namespace Solvonex.Classes {

  using System;
  using System.Collections;
  using System.ComponentModel;
  using System.ComponentModel.Design;
  using System.ComponentModel.Design.Serialization;
  using System.Drawing;
  using System.Drawing.Design;
  using System.Drawing.Drawing2D;
  using System.Reflection;
  using System.Windows.Forms;

  using Solvonex.Types;
  using Solvonex.Design;

  /// <summary>
  /// Abstract base of the drawn instrument controls. It routes property changes through one hook,
  /// suppresses them while objects are created or defaults are set, records the defaults, sizes the
  /// control to its content when AutoSize is on, draws the border and hands a PaintArgs to DoPaint,
  /// and passes mouse and key input to the Internal* handlers.
  /// <para>
  /// Coordinates: DoPaint draws in inner coordinates. The Graphics origin is the top-left corner of
  /// the area inside the border and SpecialOffset, turned by Rotation, and the PaintArgs rectangle
  /// is InnerRectangle, (0, 0, inner width, inner height). The Internal* mouse handlers and
  /// MouseDownY get the same coordinates, so anything stored while painting (a centre, a click
  /// rectangle) is compared with e.X and e.Y as it is.
  /// </para>
  /// </summary>
  [ToolboxItem(false), DesignerCategory("code"),
  Editor(typeof(UITypeEditorGeneric), typeof(UITypeEditor)),
  Description("Solvonex's ancestor class for all controls."),
  DesignerSerializer(typeof(LoadBeginEndSerializer), typeof(CodeDomSerializer))]
  public abstract class ControlBase : Control, IControlBase, IPropertyDefaults, IAmbientOwner, ISupportUITypeEditor {

    private bool m_Loading, m_Creating, m_SettingDefaults, m_UserGenerated, m_ObjectsCreated, m_Created;
    private bool m_AutoSize, m_FreezeAutoSize, m_AutoSizing;
    private bool m_IsMouseDown, m_IsKeyDown;
    private int m_MouseDownY;
    private RotationQuad m_Rotation;
    private BorderControl m_Border;
    private Timer m_AnimationTimer;

    private SubClassBaseCollection m_SubClassList;
    private Hashtable m_Defaults = new Hashtable();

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
    /// The border exists before the derived constructor runs DoCreate, so every control has one
    /// and SetDefaults can style it.
    /// </summary>
    protected ControlBase() {
      SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer
        | ControlStyles.ResizeRedraw | ControlStyles.SupportsTransparentBackColor, true);
      m_Border = new BorderControl();
      AddSubClass(m_Border);
    }

    protected override void Dispose(bool disposing) {
      if(disposing && m_AnimationTimer != null) {
        m_AnimationTimer.Dispose();
        m_AnimationTimer = null;
      }
      base.Dispose(disposing);
    }

    #region Interfaces

    Font IAmbientOwner.Font {
      get { return this.Font; }
    }

    Color IAmbientOwner.ForeColor {
      get { return this.ForeColor; }
    }

    Color IAmbientOwner.BackColor {
      get { return this.BackColor; }
    }

    /// <summary>
    /// The accent colour that sub-objects with no own Color (a knob body, a pointer) take is the
    /// control's ForeColor.
    /// </summary>
    Color IAmbientOwner.Color {
      get { return this.ForeColor; }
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

    Control IControlBase.Control {
      get { return this; }
    }

    void IControlBase.SetComponentDefaults() {
      this.SetComponentDefaults();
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

    #endregion

    #region Creation and defaults

    /// <summary>
    /// Derived constructors call this once, after the licence check. Objects are created first, so
    /// that SetDefaults can assign their properties. Both flags are cleared in finally blocks, so
    /// an exception cannot leave change notification suppressed. Values assigned in either phase
    /// become the recorded defaults.
    /// </summary>
    protected void DoCreate() {
      m_Creating = true;
      m_DefaultReadBack = false;

      try {
        CreateObjects();
        m_ObjectsCreated = true;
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

      m_Created = true;
      DoAutoSize();
    }

    protected virtual void CreateObjects() {
    }

    /// <summary>
    /// The base defaults: no auto-size and no rotation.
    /// </summary>
    protected virtual void SetDefaults() {
      this.AutoSize = false;
      this.Rotation = RotationQuad.None;
    }

    /// <summary>
    /// Resets the content a designer gives a newly dropped control (default items, sections,
    /// pointers). Nothing here.
    /// </summary>
    protected virtual void SetComponentDefaults() {
    }

    protected virtual PlugInStandard GetPlugIn() {
      return null;
    }

    protected virtual string GetPlugInTitle() {
      return Const.EmptyString;
    }

    /// <summary>
    /// The collection is created on first use. Each added subclass gets this control as both its
    /// ControlBase and its ambient owner.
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
    /// Property setters call this on every assignment, before their change check. The value is
    /// recorded as the default only while creating objects or setting defaults.
    /// </summary>
    protected void PropertyUpdateDefault(string propertyName, object value) {
      if(m_Creating || m_SettingDefaults)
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
    /// True when the property differs from its recorded default. A property that never had a
    /// default compares with the empty value of its type.
    /// </summary>
    protected bool PropertyShouldSerialize(string propertyName) {
      PropertyInfo P = GPFunctions.GetProperty(this, propertyName);
      if(P == null || !P.CanRead)
        return false;
      return !object.Equals(P.GetValue(this, null), GetDefault(P));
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

    #endregion

    #region Property changes

    /// <summary>
    /// Changes made while creating objects or applying defaults never reach PropertyChangedHook.
    /// Every other change reaches the hook, then the designer is told and the control repainted.
    /// A border change re-runs auto-size, since it moves the inner rectangle.
    /// </summary>
    protected void DoPropertyChange(object sender, string propertyName) {
      if(!m_Created)
        return;
      if(this.Creating)
        return;
      if(this.SettingDefaults)
        return;
      PropertyChangedHook(sender, propertyName);
      if(sender == m_Border)
        DoAutoSize();
      if(!m_Loading)
        ForceDesignerChange();
      Invalidate();
    }

    protected virtual void PropertyChangedHook(object sender, string propertyName) {
    }

    protected void ForceDesignerChange() {
      // Outside a designer no service is found, so this does nothing at run time.
      IComponentChangeService I = (IComponentChangeService)this.GetService(typeof(IComponentChangeService));
      if(I != null)
        I.OnComponentChanged(this, null, null, null);
    }

    protected override void OnFontChanged(EventArgs e) {
      base.OnFontChanged(e);
      DoPropertyChange(this, "Font");
    }

    protected override void OnForeColorChanged(EventArgs e) {
      base.OnForeColorChanged(e);
      DoPropertyChange(this, "ForeColor");
    }

    protected override void OnBackColorChanged(EventArgs e) {
      base.OnBackColorChanged(e);
      DoPropertyChange(this, "BackColor");
    }

    /// <summary>
    /// Outside loading this throws an ArgumentException with the message. While stored settings
    /// are streamed in (Loading), it does nothing, so loading is never broken by it.
    /// </summary>
    protected void ThrowStreamingSafeException(string message) {
      if(m_Loading)
        return;
      throw new ArgumentException(message);
    }

    #endregion

    #region State

    [Browsable(false)]
    public EventSource EventSource {
      get {
        // Reports User only while an input handler below is running.
        if(m_UserGenerated)
          return EventSource.User;
        return EventSource.Source;
      }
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
    public bool UserGenerated {
      get { return m_UserGenerated; }
    }

    /// <summary>
    /// Designer code wraps its property assignments in LoadingBegin and LoadingEnd. Auto-size and
    /// manual size fix-ups wait until the end.
    /// </summary>
    public virtual void LoadingBegin() {
      m_Loading = true;
    }

    /// <summary>
    /// Clears the flag, then sizes the control to its content and repaints.
    /// </summary>
    public virtual void LoadingEnd() {
      m_Loading = false;
      DoAutoSize();
      Invalidate();
    }

    public void ShowEditorCustom(bool designTimeStyle, bool modal) {
      // Does nothing when the registered editor is not a UITypeEditorGeneric.
      UITypeEditorGeneric Editor = (TypeDescriptor.GetEditor(this, typeof(UITypeEditor))) as UITypeEditorGeneric;
      if(Editor == null)
        return;
      Editor.EditValue(this, designTimeStyle, modal);
    }

    #endregion

    #region Appearance properties

    private bool ShouldSerializeAutoSize() {
      return PropertyShouldSerialize("AutoSize");
    }

    private void ResetAutoSize() {
      PropertyReset("AutoSize");
    }

    /// <summary>
    /// When on, the control sizes itself to its content through CalculateAutoSize.
    /// </summary>
    [Browsable(true), EditorBrowsable(EditorBrowsableState.Always),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
    RefreshProperties(RefreshProperties.All), Category("Solvonex"), Description("")]
    public override bool AutoSize {
      get { return m_AutoSize; }
      set {
        PropertyUpdateDefault("AutoSize", value);
        if(m_AutoSize != value) {
          m_AutoSize = value;
          DoPropertyChange(this, "AutoSize");
          DoAutoSize();
        }
      }
    }

    private bool ShouldSerializeRotation() {
      return PropertyShouldSerialize("Rotation");
    }

    private void ResetRotation() {
      PropertyReset("Rotation");
    }

    /// <summary>
    /// Turns the whole drawing in quarter turns. For Left90 and the other quarter turns the
    /// content is drawn upright in a rectangle of swapped width and height.
    /// </summary>
    [RefreshProperties(RefreshProperties.All), Category("Solvonex"), Description("")]
    public RotationQuad Rotation {
      get { return m_Rotation; }
      set {
        PropertyUpdateDefault("Rotation", value);
        if(m_Rotation != value) {
          m_Rotation = value;
          DoPropertyChange(this, "Rotation");
          DoAutoSize();
        }
      }
    }

    private bool ShouldSerializeBorder() {
      return ((ISubClassBase)Border).ShouldSerialize();
    }

    private void ResetBorder() {
      ((ISubClassBase)Border).ResetToDefault();
    }

    [Category("Solvonex"), Description(""),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public BorderControl Border {
      get { return m_Border; }
    }

    #endregion

    #region Geometry and auto-size

    /// <summary>
    /// True for the quarter turns that swap width and height.
    /// </summary>
    private bool Vertical {
      get { return m_Rotation != RotationQuad.None && m_Rotation != RotationQuad.Rotate180; }
    }

    /// <summary>
    /// The rotation in degrees, counter-clockwise: Left90 is 90, Rotate180 180, any other quarter
    /// turn 270.
    /// </summary>
    private float RotationAngle {
      get {
        if(m_Rotation == RotationQuad.None)
          return 0f;
        if(m_Rotation == RotationQuad.Left90)
          return 90f;
        if(m_Rotation == RotationQuad.Rotate180)
          return 180f;
        return 270f;
      }
    }

    /// <summary>
    /// Extra space a control keeps free inside the border on every side (an outline, a touch
    /// border).
    /// </summary>
    protected virtual int SpecialOffset {
      get { return 0; }
    }

    /// <summary>
    /// Border thickness plus SpecialOffset: the distance from each client edge to the inner area.
    /// </summary>
    private int InnerOffset {
      get {
        // SpecialOffset may read sub-objects, which exist once CreateObjects has run.
        if(!m_ObjectsCreated)
          return 0;
        return m_Border.Thickness + SpecialOffset;
      }
    }

    /// <summary>
    /// The inner area in client orientation, in inner coordinates: (0, 0, width, height).
    /// </summary>
    protected Rectangle InnerRectangle2 {
      get {
        int Offset = InnerOffset;
        return new Rectangle(0, 0, Math.Max(0, ClientSize.Width - 2 * Offset), Math.Max(0, ClientSize.Height - 2 * Offset));
      }
    }

    /// <summary>
    /// The rectangle DoPaint draws in: the inner area in inner coordinates, (0, 0, width,
    /// height), with width and height swapped for a quarter turn.
    /// </summary>
    protected Rectangle InnerRectangle {
      get {
        Rectangle R = InnerRectangle2;
        if(Vertical)
          return new Rectangle(0, 0, R.Height, R.Width);
        return R;
      }
    }

    /// <summary>
    /// Maps inner (paint) coordinates to client coordinates.
    /// </summary>
    private Matrix GetPaintTransform() {
      Matrix M = new Matrix();
      Rectangle R = InnerRectangle2;
      M.Translate(InnerOffset, InnerOffset);
      if(m_Rotation == RotationQuad.None)
        return M;
      if(m_Rotation == RotationQuad.Left90) {
        M.Translate(0, R.Height);
        M.Rotate(-90f);
      }
      else if(m_Rotation == RotationQuad.Rotate180) {
        M.Translate(R.Width, R.Height);
        M.Rotate(180f);
      }
      else {
        M.Translate(R.Width, 0);
        M.Rotate(90f);
      }
      return M;
    }

    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public bool FreezeAutoSize {
      get { return m_FreezeAutoSize; }
      set { m_FreezeAutoSize = value; }
    }

    /// <summary>
    /// The content size for the given inner size. A width or height of 0 leaves that dimension
    /// as it is, and Size.Empty leaves the size alone.
    /// </summary>
    protected virtual Size CalculateAutoSize(int innerWidth, int innerHeight) {
      return Size.Empty;
    }

    /// <summary>
    /// Where the control goes when auto-size gives it a new size; the location stays by default.
    /// </summary>
    protected virtual Point CalculateAutoSizeLocation(Size newSize) {
      return this.Location;
    }

    /// <summary>
    /// Called when the size is changed from outside (designer, code, docking), with the new inner
    /// size, so the control can fit its own properties to it. The base re-runs auto-size.
    /// </summary>
    protected virtual void ManualSizeFixup(int innerWidth, int innerHeight) {
      DoAutoSize();
    }

    private bool AutoSizeAllowed {
      get { return m_Created && !m_Loading && m_AutoSize && !m_FreezeAutoSize && !m_AutoSizing; }
    }

    /// <summary>
    /// With AutoSize on, sizes the control to CalculateAutoSize plus the border and SpecialOffset
    /// on each side, at CalculateAutoSizeLocation. Nothing happens while creating, setting
    /// defaults or loading, or while auto-size is frozen.
    /// </summary>
    protected void DoAutoSize() {
      if(!AutoSizeAllowed)
        return;
      Rectangle R = InnerRectangle;
      Size Content = CalculateAutoSize(R.Width, R.Height);
      if(Content.IsEmpty)
        return;
      if(Vertical)
        Content = new Size(Content.Height, Content.Width);

      int Offset = 2 * InnerOffset + (this.Size.Width - ClientSize.Width);
      Size NewSize = new Size(
        Content.Width == 0 ? this.Width : Content.Width + Offset,
        Content.Height == 0 ? this.Height : Content.Height + Offset);
      if(NewSize == this.Size)
        return;
      SetBoundsAutoSize(new Rectangle(CalculateAutoSizeLocation(NewSize), NewSize));
    }

    /// <summary>
    /// Called when SpecialOffset changes by specialOffsetDelta. With AutoSize on, the control
    /// grows by the change on each side, so the inner area keeps its size.
    /// </summary>
    protected void DoAutoSizeSpecialOffset(int specialOffsetDelta) {
      if(!AutoSizeAllowed || specialOffsetDelta == 0)
        return;
      Size NewSize = new Size(this.Width + 2 * specialOffsetDelta, this.Height + 2 * specialOffsetDelta);
      SetBoundsAutoSize(new Rectangle(CalculateAutoSizeLocation(NewSize), NewSize));
    }

    private void SetBoundsAutoSize(Rectangle bounds) {
      m_AutoSizing = true;
      try {
        this.Bounds = bounds;
      }
      finally {
        m_AutoSizing = false;
      }
    }

    /// <summary>
    /// A size change that auto-size did not make goes to ManualSizeFixup, except while creating
    /// or loading.
    /// </summary>
    protected override void OnResize(EventArgs e) {
      base.OnResize(e);
      if(m_Created && !m_AutoSizing && !m_Loading && !m_Creating && !m_SettingDefaults) {
        Rectangle R = InnerRectangle;
        ManualSizeFixup(R.Width, R.Height);
      }
      Invalidate();
    }

    #endregion

    #region Painting

    /// <summary>
    /// Draws the border over the background, then hands DoPaint a PaintArgs of InnerRectangle in
    /// inner coordinates (see the class summary), and finally raises the Paint event.
    /// </summary>
    protected override void OnPaint(PaintEventArgs e) {
      if(m_Created) {
        Graphics g = e.Graphics;
        using(PaintArgs Outer = new PaintArgs(g, ClientRectangle, Color.Empty)) {
          m_Border.Draw(Outer, m_Border.Style, m_Border.Thickness, BackColor);
        }

        GraphicsState State = g.Save();
        try {
          using(Matrix M = GetPaintTransform()) {
            g.MultiplyTransform(M);
          }
          using(PaintArgs p = new PaintArgs(g, InnerRectangle, Color.Empty)) {
            p.RotationAngle = RotationAngle;
            DoPaint(p);
          }
        }
        finally {
          g.Restore(State);
        }
      }
      base.OnPaint(e);
    }

    protected virtual void DoPaint(PaintArgs p) {
    }

    #endregion

    #region Animation timer

    /// <summary>
    /// Starts a one-shot timer; AnimationTimerHandler runs once when it fires. A timer still
    /// running is replaced.
    /// </summary>
    protected void AnimationTimerCreate(int milliseconds) {
      if(m_AnimationTimer != null)
        m_AnimationTimer.Dispose();
      m_AnimationTimer = new Timer();
      m_AnimationTimer.Interval = Math.Max(1, milliseconds);
      m_AnimationTimer.Tick += new EventHandler(AnimationTimer_Tick);
      m_AnimationTimer.Start();
    }

    private void AnimationTimer_Tick(object sender, EventArgs e) {
      AnimationTimerHandler(sender);
    }

    /// <summary>
    /// Stops and releases the timer and repaints.
    /// </summary>
    protected virtual void AnimationTimerHandler(object sender) {
      if(m_AnimationTimer != null) {
        m_AnimationTimer.Stop();
        m_AnimationTimer.Dispose();
        m_AnimationTimer = null;
      }
      Invalidate();
    }

    #endregion

    #region Input

    /// <summary>
    /// Set by the derived control while the left button holds it.
    /// </summary>
    [Browsable(false)]
    protected bool IsMouseDown {
      get { return m_IsMouseDown; }
      set { m_IsMouseDown = value; }
    }

    /// <summary>
    /// Set by the derived control while a key holds it.
    /// </summary>
    [Browsable(false)]
    protected bool IsKeyDown {
      get { return m_IsKeyDown; }
      set { m_IsKeyDown = value; }
    }

    /// <summary>
    /// Held by the mouse or by a key, so the control draws its pressed look.
    /// </summary>
    [Browsable(false)]
    protected bool IsDown {
      get { return m_IsMouseDown || m_IsKeyDown; }
    }

    /// <summary>
    /// Y (inner coordinates) of the last left-button press.
    /// </summary>
    [Browsable(false)]
    protected int MouseDownY {
      get { return m_MouseDownY; }
    }

    /// <summary>
    /// The mouse arguments in inner coordinates.
    /// </summary>
    private MouseEventArgs ToInner(MouseEventArgs e) {
      Point[] Pt = new Point[] { new Point(e.X, e.Y) };
      using(Matrix M = GetPaintTransform()) {
        M.Invert();
        M.TransformPoints(Pt);
      }
      return new MouseEventArgs(e.Button, e.Clicks, Pt[0].X, Pt[0].Y, e.Delta);
    }

    protected virtual void InternalOnMouseLeft(MouseEventArgs e) {
    }

    protected virtual void InternalOnMouseMove(MouseEventArgs e) {
    }

    protected virtual void InternalOnMouseUp(MouseEventArgs e) {
    }

    protected virtual void InternalOnMouseWheel(MouseEventArgs e) {
    }

    protected virtual void InternalOnKeyDown(KeyEventArgs e) {
    }

    protected virtual void InternalOnKeyUp(KeyEventArgs e) {
    }

    /// <summary>
    /// The base event is raised before the user flag is set, so outside handlers see
    /// EventSource.Source; only the Internal handler sees User. Only the left button presses.
    /// </summary>
    protected override void OnMouseDown(MouseEventArgs e) {
      base.OnMouseDown(e);
      if(!m_Created || e.Button != MouseButtons.Left)
        return;
      MouseEventArgs Inner = ToInner(e);
      m_MouseDownY = Inner.Y;
      try {
        m_UserGenerated = true;
        this.InternalOnMouseLeft(Inner);
      }
      finally {
        m_UserGenerated = false;
      }
      Invalidate();
    }

    protected override void OnMouseUp(MouseEventArgs e) {
      base.OnMouseUp(e);
      if(!m_Created || e.Button != MouseButtons.Left)
        return;
      try {
        m_UserGenerated = true;
        this.InternalOnMouseUp(ToInner(e));
      }
      finally {
        m_UserGenerated = false;
      }
      Invalidate();
    }

    protected override void OnMouseMove(MouseEventArgs e) {
      base.OnMouseMove(e);
      if(!m_Created)
        return;
      try {
        m_UserGenerated = true;
        this.InternalOnMouseMove(ToInner(e));
      }
      finally {
        m_UserGenerated = false;
      }
      if(m_IsMouseDown)
        Invalidate();
    }

    protected override void OnMouseWheel(MouseEventArgs e) {
      base.OnMouseWheel(e);
      if(!m_Created)
        return;
      try {
        m_UserGenerated = true;
        this.InternalOnMouseWheel(ToInner(e));
      }
      finally {
        m_UserGenerated = false;
      }
      Invalidate();
    }

    protected override void OnKeyDown(KeyEventArgs e) {
      base.OnKeyDown(e);
      if(!m_Created)
        return;
      try {
        m_UserGenerated = true;
        this.InternalOnKeyDown(e);
      }
      finally {
        m_UserGenerated = false;
      }
      Invalidate();
    }

    protected override void OnKeyUp(KeyEventArgs e) {
      base.OnKeyUp(e);
      if(!m_Created)
        return;
      try {
        m_UserGenerated = true;
        this.InternalOnKeyUp(e);
      }
      finally {
        m_UserGenerated = false;
      }
      Invalidate();
    }

    /// <summary>
    /// The focus cue is drawn by DoPaint, so focus changes repaint.
    /// </summary>
    protected override void OnGotFocus(EventArgs e) {
      base.OnGotFocus(e);
      Invalidate();
    }

    protected override void OnLostFocus(EventArgs e) {
      base.OnLostFocus(e);
      Invalidate();
    }

    #endregion
  }
}
