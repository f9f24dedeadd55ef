/*
 * Abstract base giving chart elements a read-only index, -1 until assigned inside the assembly.
 */
using System;
using System.Drawing.Drawing2D;
using MindFusion.Drawing;
using System.Resources;

namespace MindFusion.Charting
{
public abstract class ChartElement
{
	internal int index;
	
	public ChartElement()
	{
		index = -1;
	}

	public int Index
	{
		get { return index; }
	}
}

}
