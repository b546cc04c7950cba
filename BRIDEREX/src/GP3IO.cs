namespace BRIDEREX
{
  using System.Runtime.InteropServices;

  /// <summary>
  /// The interface a caller creates with new GP3IO(); CoClass makes that create GP3IOClass, and the
  /// shared Guid makes the object answer for _GP3IO.
  /// </summary>
  [ComImport, Guid("663A7EB2-9BD3-4E37-B9EE-81E130AD0575"), CoClass(typeof(GP3IOClass))]
  public interface GP3IO : _GP3IO, __GP3IO_Event
  {
  }

  /// <summary>
  /// The board's outgoing interface; it declares no events.
  /// </summary>
  [ComImport, Guid("05F90F02-A10C-4579-9CC5-72F1DA9B1200"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden)]
  public interface __GP3IO
  {
  }

  [ComEventInterface(typeof(__GP3IO), typeof(__GP3IO_EventProvider)), TypeLibType(TypeLibTypeFlags.FHidden)]
  public interface __GP3IO_Event
  {
  }
}
