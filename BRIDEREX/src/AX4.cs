/*
 * Declares the managed interop layer for the COM class with CLSID
 * 474294D7-B7FE-41B4-8134-19C43A867C0C. GP3IOClass and two interfaces describe the calls; each
 * member is tied to the COM side by its DispId and, for vtable calls, by where it sits in its
 * interface. For outgoing events, __GP3IO_EventProvider wraps the object's
 * IConnectionPointContainer and finds one connection point in Init. On Dispose or finalization it
 * unadvises each __GP3IO_SinkHelper by the cookie the helper holds, then releases that connection
 * point.
 */
namespace BRIDEREX
{
  using System;
  using System.Collections;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  using System.Runtime.InteropServices.ComTypes;
  /// <summary>
  /// ClassInterfaceType.None stops the runtime from generating a class interface, so COM sees the
  /// helper only through the __GP3IO interface it implements.
  /// </summary>
  [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
  public sealed class __GP3IO_SinkHelper : __GP3IO
  {
    // Constructors
    internal __GP3IO_SinkHelper()
    {
      // Cleanup passes this cookie unchanged to IConnectionPoint.Unadvise, so whatever code
      // advises a helper must store the cookie it gets back here before Cleanup runs; until then
      // the value stays 0.
      this.m_dwCookie = 0;
    }
    // Fields
    public int m_dwCookie;
  }

  /// <summary>
  /// The connection point and the helper list share one lifetime: Init sets both and Cleanup clears
  /// both, while the container is kept from construction on.
  /// </summary>
  internal sealed class __GP3IO_EventProvider : __GP3IO_Event, IDisposable
  {
    // Methods
    public __GP3IO_EventProvider(object objectToWatch)
    {
      // The explicit cast queries the object for IConnectionPointContainer and throws
      // InvalidCastException if that interface is missing, so a wrong object fails here rather
      // than later in Init.
      this.m_ConnectionPointContainer = (IConnectionPointContainer) objectToWatch;
    }

    public void Dispose()
    {
      // Runs the finalizer's cleanup directly, then suppresses the runtime finalizer so the same
      // cleanup is not run a second time when the object is collected.
      this.Cleanup();
      GC.SuppressFinalize(this);
    }

    /// <summary>
    /// Runs only if Dispose was never called, because Dispose suppresses finalization; Cleanup's
    /// null check makes this a no-op when Init never ran.
    /// </summary>
    ~__GP3IO_EventProvider()
    {
      this.Cleanup();
    }

    /// <summary>
    /// Unadvises every sink helper by its cookie and lets go of the connection point; nothing is
    /// held before Init has run.
    /// </summary>
    private void Cleanup()
    {
      // Both fields are set to null at the end, so any later call returns here instead of
      // unadvising or releasing a second time.
      if (this.m_ConnectionPoint == null)
        return;
      // Unadvise has to run before ReleaseComObject, because each call goes through the same
      // connection point that the release gives up.
      foreach (__GP3IO_SinkHelper helper in this.m_aEventSinkHelpers)
        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
      // Releases the runtime callable wrapper's hold on the connection point; the null assignment
      // after it keeps the released wrapper from being used again.
      Marshal.ReleaseComObject(this.m_ConnectionPoint);
      this.m_ConnectionPoint = null;
      // The helpers are dropped with the list, so a later Cleanup has nothing left to unadvise.
      this.m_aEventSinkHelpers = null;
    }

    /// <summary>
    /// Cleanup treats a non-null m_ConnectionPoint as the sign that Init has run, so this method is
    /// where the event-side state begins.
    /// </summary>
    private void Init()
    {
      IConnectionPoint pCP = null;
      // Guid(byte[]) needs exactly 16 bytes in the structure's own field order. This value is the
      // IID passed to FindConnectionPoint, so changing any byte asks the object for a different
      // connection point.
      Guid riid = new Guid(new byte[] { 2, 15, 0xf9, 5, 12, 0xa1, 0x79, 0x45, 0x9c, 0xc5, 0x72, 0xf1, 0xda, 0x9b, 0x12, 0 });
      // A failing HRESULT surfaces as a COMException before the assignment below, which leaves
      // m_ConnectionPoint null and Cleanup a no-op.
      this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out pCP);
      this.m_ConnectionPoint = pCP;
      // A fresh list each time, so helpers from an earlier Init/Cleanup cycle are never unadvised
      // again.
      this.m_aEventSinkHelpers = new ArrayList();
    }

    // Fields
    private ArrayList m_aEventSinkHelpers;
    private IConnectionPoint m_ConnectionPoint;
    /// <summary>
    /// Set once in the constructor and never released by Cleanup; only the connection point found
    /// through it is released.
    /// </summary>
    private IConnectionPointContainer m_ConnectionPointContainer;
  }

  /// <summary>
  /// ComImport with this Guid makes new GP3IOClass() activate the COM class with that CLSID.
  /// ComSourceInterfaces takes a NUL-separated list of source interfaces, here a single one ended
  /// by a double NUL.
  /// </summary>
  [ComImport, Guid("474294D7-B7FE-41B4-8134-19C43A867C0C"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FControl), ComSourceInterfaces("BRIDEREX.__GP3IO\0\0")]
  public class GP3IOClass : _GP3IO, GP3IO, __GP3IO_Event
  {
    // Methods
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030013)]
    public virtual extern int a2d([In] int pin);
    /// <summary>
    /// With [In, Out] ref, the current values go to the COM method and whatever it writes back is
    /// copied into the caller's variables. In COM interop a bool marshals by default as a two-byte
    /// VARIANT_BOOL.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030034)]
    public virtual extern void a2dconf([In, Out] ref bool justify, [In, Out] ref bool clkx2, [In, Out] ref short cselect);
    /// <summary>
    /// InternalCall externs have no managed body and the runtime forwards each call to the COM
    /// object. The DispId must match the one the interfaces give the same member, for example high
    /// is 0x60030015 in all three declarations.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030015)]
    public virtual extern void high([In] int pin);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030017)]
    public virtual extern int inp([In] int pin);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030018)]
    public virtual extern int count([In] int pin, [In] int duration);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030016)]
    public virtual extern void low([In] int pin);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030025)]
    public virtual extern int readbyte();
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030026)]
    public virtual extern int readword();
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030012)]
    public virtual extern bool ok();
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030019)]
    public virtual extern void pulseout([In] int pin, [In] int period);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001a)]
    public virtual extern int pulsein([In] int pin, [In] int state);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001b)]
    public virtual extern void pwm([In] int pin, [In] int duty, [In] int fduration);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030024)]
    public virtual extern void repeat([In] int ct);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030023)]
    public virtual extern void resetall();
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001d)]
    public virtual extern int rctime([In] int pin, [In] int state);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030022)]
    public virtual extern void setcounter([In] short prescale, [In] bool countmode);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030014)]
    public virtual extern void toggle([In] int pin);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001c)]
    public virtual extern void freq([In] int pin, [In] int tone, [In] int duration);
  }

  /// <summary>
  /// Without an InterfaceType attribute the interface is treated as dual, so its vtable slots
  /// follow declaration order; reordering members breaks vtable calls even when every DispId is
  /// unchanged.
  /// </summary>
  [ComImport, Guid("6798DAC6-565F-4554-B9CC-A964A8252E52"), TypeLibType(TypeLibTypeFlags.FHidden)]
  public interface GP3IO___v0
  {
    /// <summary>
    /// Getter and setter share one DispId, and COM tells them apart by invoke kind, property get
    /// versus property put.
    /// </summary>
    [DispId(0x68030008)]
    short CommPort { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030008)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030008)] [param: In] set; }
    [DispId(0x68030007)]
    int tris { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030007)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030007)] [param: In] set; }
    [DispId(0x68030006)]
    int pins { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030006)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030006)] [param: In] set; }
    /// <summary>
    /// IndexerName exposes the indexer outside C# as a parameterized property named eeprom, while
    /// C# callers still write obj[add].
    /// </summary>
    [IndexerName("eeprom"), DispId(0x68030005)]
    int this[[In] int @add] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030005), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030005), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In] set; }
    /// <summary>
    /// Properties (0x6803…) and methods (0x6003…) are interleaved here, and it is declaration
    /// order, not DispId order, that fixes each slot.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030012)]
    bool ok();
    [DispId(0x68030004)]
    bool led { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030004), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030004), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In] set; }
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030013)]
    int a2d([In] int pin);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030014)]
    void toggle([In] int pin);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030015)]
    void high([In] int pin);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030016)]
    void low([In] int pin);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030017)]
    int inp([In] int pin);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030018)]
    int count([In] int pin, [In] int duration);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030019)]
    void pulseout([In] int pin, [In] int period);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001a)]
    int pulsein([In] int pin, [In] int state);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001b)]
    void pwm([In] int pin, [In] int duty, [In] int fduration);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001c)]
    void freq([In] int pin, [In] int tone, [In] int duration);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001d)]
    int rctime([In] int pin, [In] int state);
    [DispId(0x68030003)]
    bool portopen { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030003)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030003)] [param: In] set; }
    [DispId(0x68030002)]
    int counter { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(0x68030002)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030002), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In] set; }
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030022)]
    void setcounter([In] short prescale, [In] bool countmode);
    [DispId(0x68030001)]
    bool ready { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(0x68030001)] get; [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(0x68030001)] [param: In] set; }
    [DispId(0x68030000)]
    bool errflag { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(0x68030000)] get; [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(0x68030000)] [param: In] set; }
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030023)]
    void resetall();
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030024)]
    void repeat([In] int ct);
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030025)]
    int readbyte();
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030026)]
    int readword();
    [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030034)]
    void a2dconf([In, Out] ref bool justify, [In, Out] ref bool clkx2, [In, Out] ref short cselect);
  }

  /// <summary>
  /// Flagged both dual and dispatchable, so calls can go through IDispatch by DispId or straight
  /// through the vtable, whose slots follow this declaration order.
  /// </summary>
  [ComImport, Guid("663A7EB2-9BD3-4E37-B9EE-81E130AD0575"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
  public interface _GP3IO
  {
    /// <summary>
    /// MethodCodeType.Runtime together with InternalCall marks the implementation as supplied by
    /// the runtime's COM call path.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030012)]
    bool ok();
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030013)]
    int a2d([In] int pin);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030014)]
    void toggle([In] int pin);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030015)]
    void high([In] int pin);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030016)]
    void low([In] int pin);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030017)]
    int inp([In] int pin);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030018)]
    int count([In] int pin, [In] int duration);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030019)]
    void pulseout([In] int pin, [In] int period);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001A)]
    int pulsein([In] int pin, [In] int state);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001B)]
    void pwm([In] int pin, [In] int duty, [In] int fduration);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001C)]
    void freq([In] int pin, [In] int tone, [In] int duration);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001D)]
    int rctime([In] int pin, [In] int state);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030022)]
    void setcounter([In] short prescale, [In] bool countmode);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030023)]
    void resetall();
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030024)]
    void repeat([In] int ct);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030025)]
    int readbyte();
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030026)]
    int readword();
    /// <summary>
    /// 0x60030034 stands apart from the consecutive IDs above, and the same value appears on
    /// a2dconf in the other two declarations.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030034)]
    void a2dconf([In, Out] ref bool justify, [In, Out] ref bool clkx2, [In, Out] ref short cselect);
  }
}
