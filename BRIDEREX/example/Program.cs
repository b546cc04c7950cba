namespace BRIDEREX.Example
{
  using System;

  /// <summary>
  /// Drives the board: example PORT PIN opens COM port PORT, sets PIN high, toggles it and writes
  /// one EEPROM byte, printing what the board answers.
  /// </summary>
  internal static class Program
  {
    private static void Main(string[] args)
    {
      short port = short.Parse(args[0]);
      int pin = int.Parse(args[1]);
      GP3IO board = new GP3IO();
      GP3IO___v0 settings = (GP3IO___v0) board;

      settings.CommPort = port;
      settings.portopen = true;
      Console.WriteLine("port {0} open: {1}", settings.CommPort, board.ok());
      board.high(pin);
      Console.WriteLine("pin {0} high: inp {1}, a2d {2}", pin, board.inp(pin), board.a2d(pin));
      board.toggle(pin);
      Console.WriteLine("pin {0} toggled: inp {1}", pin, board.inp(pin));
      settings[pin] = port;
      Console.WriteLine("eeprom[{0}] = {1}", pin, settings[pin]);
    }
  }
}
