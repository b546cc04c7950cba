/*
 * Tests check the board's expected behaviour through its two interfaces. Each test casts the board
 * to GP3IO___v0 and alternates calls between the two views, asserting that a value written through
 * one reads back through the other.
 */
namespace BRIDEREX.Tests
{
  using Xunit;

  /// <summary>
  /// Each test drives a new board through both of its interfaces, so a member out of place in
  /// either one reaches the wrong member of the board.
  /// </summary>
  public class GP3IOTests
  {
    /// <summary>
    /// xUnit builds a new instance of the class for each Fact, so every test starts from its own
    /// new board.
    /// </summary>
    private readonly GP3IO board = new GP3IO();
    private GP3IO___v0 Settings => (GP3IO___v0) this.board;

    [Fact]
    public void PortAndStatus()
    {
      GP3IO___v0 s = this.Settings;
      s.CommPort = 4;
      s.tris = 0x0F;
      s.ready = true;
      // ok is expected to stay false while portopen is false, even with port, tris and ready
      // already set.
      Assert.False(this.board.ok());
      s.portopen = true;
      Assert.True(this.board.ok());
      Assert.True(s.ok());
      Assert.Equal(4, s.CommPort);
      Assert.Equal(0x0F, s.tris);
      Assert.True(s.ready);
      Assert.False(s.errflag);
      s.errflag = true;
      s.portopen = false;
      Assert.True(s.errflag);
      Assert.False(s.ok());
    }

    [Fact]
    public void DigitalIO()
    {
      GP3IO___v0 s = this.Settings;
      this.board.high(3);
      s.high(0);
      Assert.Equal(1, this.board.inp(3));
      Assert.Equal(0, s.inp(2));
      // Pins 3 and 0 high give pins 9, binary 1001 (8 + 1).
      Assert.Equal(9, s.pins);
      this.board.toggle(2);
      s.toggle(3);
      this.board.low(0);
      // Toggling 2 sets bit 2 (13), toggling 3 clears bit 3 (5), and low(0) clears bit 0, leaving
      // 4.
      Assert.Equal(4, s.pins);
      s.low(2);
      Assert.Equal(0, this.board.inp(2));
    }

    [Fact]
    public void Analog()
    {
      GP3IO___v0 s = this.Settings;
      bool justify = true, clkx2 = false;
      short cselect = 6;
      this.board.a2dconf(ref justify, ref clkx2, ref cselect);
      s.a2dconf(ref justify, ref clkx2, ref cselect);
      Assert.True(justify);
      Assert.False(clkx2);
      Assert.Equal(6, cselect);
      this.board.high(5);
      // A high pin is expected to read the full scale of 1023; pin 4 was never raised, so it reads
      // 0.
      Assert.Equal(1023, this.board.a2d(5));
      Assert.Equal(0, s.a2d(4));
    }

    [Fact]
    public void CountingAndPulses()
    {
      GP3IO___v0 s = this.Settings;
      s.counter = 9;
      Assert.Equal(9, s.counter);
      s.setcounter(1, true);
      Assert.Equal(0, s.counter);
      s.counter = 9;
      this.board.setcounter(1, false);
      Assert.Equal(0, s.counter);
      for (int i = 0; i < 5; i++)
        this.board.toggle(6);
      // Five toggles from low give three rising edges (low to high on the 1st, 3rd and 5th), so 3
      // counts.
      Assert.Equal(3, this.board.count(6, 100));
      Assert.Equal(0, s.count(6, 100));
      this.board.pulseout(1, 250);
      s.pulseout(2, 90);
      this.board.pwm(1, 128, 100);
      this.board.freq(2, 440, 100);
      s.pwm(2, 128, 100);
      s.freq(1, 440, 100);
      // Each pulsein returns the width last sent by pulseout on that pin, although pwm and freq
      // ran between them.
      Assert.Equal(250, s.pulsein(1, 1));
      Assert.Equal(90, this.board.pulsein(2, 1));
      Assert.Equal(0, this.board.rctime(1, 1));
      Assert.Equal(0, s.rctime(2, 0));
    }

    [Fact]
    public void EepromAndLed()
    {
      GP3IO___v0 s = this.Settings;
      s[0x10] = 0xAB;
      s[0x11] = 0x12;
      s.led = true;
      Assert.Equal(0xAB, s[0x10]);
      Assert.Equal(0x12, s[0x11]);
      Assert.True(s.led);
      s.pins = 7;
      s.tris = 3;
      s.counter = 5;
      this.board.resetall();
      Assert.False(s.led);
      Assert.Equal(0, s.pins + s.tris + s.counter);
      // resetall clears pins, tris, counter and led, but the EEPROM byte at 0x10 is expected to
      // survive.
      Assert.Equal(0xAB, s[0x10]);
      s.led = true;
      s.resetall();
      Assert.False(s.led);
    }

    [Fact]
    public void ReadbyteAndReadword()
    {
      GP3IO___v0 s = this.Settings;
      s.pins = 0x5A;
      this.board.repeat(2);
      s.repeat(3);
      // Both reads are expected to return the pins value, 0x5A, after repeat has been called.
      Assert.Equal(0x5A, this.board.readbyte());
      Assert.Equal(0x5A, this.board.readword());
      Assert.Equal(0x5A, s.readbyte());
      Assert.Equal(0x5A, s.readword());
    }
  }
}
