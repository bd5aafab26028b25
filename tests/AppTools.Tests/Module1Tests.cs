/*
 * Exercises Module1's unsafe routines directly, through pointers to stack structs and to arrays
 * pinned with fixed. The Blowfish tests build the key state by hand rather than through a key
 * schedule. The Base64 tests check the length formula and how decoding reports its size through an
 * in-out length.
 */
using System;
using System.Text;
using Xunit;

/// <summary>Module1's routines that run without Windows: the Blowfish block cipher and Base64.</summary>
public unsafe class BlowfishTests
{
    private static uint[] Words(SBlock block) => new[] { ((uint*)&block)[0], ((uint*)&block)[1] };

    [Fact]
    public void BytesToBlockPacksMostSignificantByteFirst()
    {
        var bytes = new byte[] { 1, 2, 3, 4, 5, 6, 7, 8 };
        SBlock block;
        fixed (byte* source = bytes)
        {
            Module1.BytesToBlock(source, &block);
        }

        // The first byte becomes the high byte of word 0. Because the check compares uint values,
        // this holds on any host byte order.
        Assert.Equal(new uint[] { 0x01020304, 0x05060708 }, Words(block));
    }

    [Fact]
    public void DecryptUndoesEncryptOnAFilledKeyState()
    {
        CBlowFish key;
        var state = (byte*)&key;
        var random = new Random(7);
        // sizeof(CBlowFish) is 4184, so every byte is filled, and seed 7 gives the same state on
        // each run.
        for (var i = 0; i < sizeof(CBlowFish); i++)
        {
            state[i] = (byte)random.Next(256);
        }

        SBlock block;
        fixed (byte* source = Encoding.ASCII.GetBytes("blowfish"))
        {
            Module1.BytesToBlock(source, &block);
        }

        var plain = Words(block);
        Module1.BlowfishEncrypt(&key, &block);
        // Without this check, an encrypt that left the block unchanged would still pass the round
        // trip.
        Assert.NotEqual(plain, Words(block));
        Module1.BlowfishDecrypt(&key, &block);
        Assert.Equal(plain, Words(block));
    }

    [Fact]
    public void EncryptAppliesTheSubkeysFromOffset16()
    {
        // With the S-boxes all zero the round function gives 0, so each half is only XORed with
        // its subkeys: P[1], P[3] .. P[17] for the first output word and P[0], P[2] .. P[16] for
        // the second.
        CBlowFish key = default;
        // default zeroes all 4184 bytes, which is what keeps the S-boxes at zero; only the 18
        // words from offset 16 are set afterwards.
        var subkeys = (uint*)((byte*)&key + 16);
        uint odd = 0, even = 0;
        for (var i = 0; i < 18; i++)
        {
            subkeys[i] = (uint)(0x1000 * (i + 1) + i);
            if (i % 2 == 0) even ^= subkeys[i]; else odd ^= subkeys[i];
        }

        SBlock block;
        ((uint*)&block)[0] = 0xA0A0A0A0;
        ((uint*)&block)[1] = 0x05050505;
        Module1.BlowfishEncrypt(&key, &block);

        Assert.Equal(new[] { 0x05050505 ^ odd, 0xA0A0A0A0 ^ even }, Words(block));
    }
}

public unsafe class Base64Tests
{
    [Theory]
    [InlineData(10, 0u, 18)]
    [InlineData(56, 0u, 80)]
    [InlineData(56, 1u, 78)]
    [InlineData(56, 2u, 76)]
    public void EncodeGetRequiredLengthCountsPaddingAndLineEndings(int sourceLength, uint flags, int expected)
    {
        // 56 bytes make 19 groups of three, which encode to 76 characters. The expected counts add
        // 4 to that with flags 0, add 2 with flag 1 and add nothing with flag 2.
        Assert.Equal(expected, Module1.Base64EncodeGetRequiredLength(sourceLength, flags));
    }

    private static int Decode(string text, byte[] destination, out int length)
    {
        var source = Encoding.ASCII.GetBytes(text);
        // The length goes in as the destination's capacity, or 0 when there is no destination;
        // fixed on a null array yields a null pointer.
        length = destination?.Length ?? 0;
        fixed (byte* src = source)
        fixed (byte* dest = destination)
        fixed (int* len = &length)
        {
            return Module1.Base64Decode((sbyte*)src, source.Length, dest, len);
        }
    }

    [Fact]
    public void DecodeWritesTheBytes()
    {
        var destination = new byte[8];

        // Two groups of four characters, the second ending in one '=', give 3 + 2 = 5 bytes, and
        // success returns 1.
        Assert.Equal(1, Decode("SGVsbG8=", destination, out var length));
        Assert.Equal(5, length);
        Assert.Equal("Hello", Encoding.ASCII.GetString(destination, 0, length));
    }

    [Fact]
    public void DecodeWithoutDestinationReturnsTheSize()
    {
        // With no destination the call returns 0 but still reports the 5 bytes needed, so a first
        // call can size the buffer.
        Assert.Equal(0, Decode("SGVsbG8=", null, out var length));
        Assert.Equal(5, length);
    }

    [Fact]
    public void DecodeIntoTooSmallADestinationKeepsTheGroupsThatFit()
    {
        var destination = new byte[3];

        // A capacity of 3 holds only the first group. The call returns 0 and still reports the
        // full 5.
        Assert.Equal(0, Decode("SGVsbG8=", destination, out var length));
        Assert.Equal(5, length);
        Assert.Equal("Hel", Encoding.ASCII.GetString(destination));
    }

    [Fact]
    public void DecodeSkipsInvalidCharacters()
    {
        var destination = new byte[8];

        // Dropping the space, CR, LF and '*' leaves the same eight characters as in the first
        // test.
        Assert.Equal(1, Decode("SG Vs\r\nbG*8=", destination, out var length));
        Assert.Equal("Hello", Encoding.ASCII.GetString(destination, 0, length));
    }
}
