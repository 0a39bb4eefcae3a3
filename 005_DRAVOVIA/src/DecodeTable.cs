/*
 * Maps an integer code to a ushort value, either by direct indexing into Values or by a binary
 * search over Ranges, depending on Mode. The size helpers derive doubled, power-of-two and log
 * values from Size.
 */
using System;

sealed class DecodeTable : IComparable<DecodeTable> {
	public ushort Primary;

	public ushort Secondary;

	public ushort Mode;

	public uint CodeWord;

	public ushort Weight;

	public ushort Step;

	public ushort Size;

	public SortableEntry[] Ranges;

	public ushort[] Values;

	public DecodeTable()
	{
	}

	public DecodeTable(ushort primary, ushort secondary, ushort mode)
	{
		this.Primary = primary;
		this.Secondary = secondary;
		this.Mode = mode;
		return;
	}

	/// <summary>
	/// Orders by Primary, then Secondary, then Mode. Each is a ushort, so the int subtraction
	/// cannot overflow.
	/// </summary>
	public int CompareTo(DecodeTable other)
	{
		if (this.Primary != other.Primary)
		{
			return this.Primary - other.Primary;
		}
		if (this.Secondary != other.Secondary)
		{
			return this.Secondary - other.Secondary;
		}
		return this.Mode - other.Mode;
	}

	public ushort GetDoubledSize()
	{
		return (ushort)(2 * this.Size);
	}

	/// <summary>
	/// Returns the smallest power of two strictly above Size: Size 5 gives 8, and Size 8 gives 16.
	/// </summary>
	public ushort GetCeilingPowerOfTwo()
	{
		int power = 1;
		while (power <= this.Size)
		{
			power *= 2;
		}
		return (ushort)power;
	}

	public ushort GetFloorLog2()
	{
		// Size 5 traces as 2<=5, 4<=5, 8>5, giving 2; Size 0 gives 0.
		int bits = 1;
		while ((1 << bits) <= this.Size)
		{
			bits++;
		}
		return (ushort)(bits - 1);
	}

	public ushort GetSlack()
	{
		return (ushort)(2 * this.Size - this.GetCeilingPowerOfTwo());
	}

	public ushort Decode(int code)
	{
		if (this.Mode == 0)
		{
			if (code >= 256)
			{
				return 0;
			}
			return this.Values[code];
		}
		if (this.Mode != 4)
		{
			return 0;
		}
		// A miss returns the bitwise complement of the insertion point, which is turned back into
		// the index of the next entry.
		int index = Array.BinarySearch<SortableEntry>(this.Ranges, new SortableEntry(code));
		if (index < 0)
		{
			index = ~index;
		}
		SortableEntry entry = this.Ranges[index];
		if (entry.left >= 61440)
		{
			code += 61440;
		}
		if (code < entry.left)
		{
			return 0;
		}
		if (entry.width == 0)
		{
			return (ushort)(entry.offset + code);
		}
		return this.Values[entry.width + code - entry.left - (this.Size - index)];
	}
}
