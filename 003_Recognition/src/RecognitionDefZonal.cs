/*
 * Base for zone-based page tests. It owns the zone collection, exposes it through
 * RecognitionZones, and leaves adding zones and evaluating to subclasses.
 */
using Microsoft.VisualBasic;
using System;
using System.Drawing;
namespace Recognition
{
	
	[Serializable]
	public abstract class RecognitionDefZonal : IRecognitionDefZonal
	{
		
		public Collection RecognitionZones
		{
			get
			{
				return this.Zones;
			}
		}
		
		public abstract void AddZone(string BarcodeType, decimal Top, decimal Left, decimal Bottom, decimal Right);
		
		public abstract bool Evaluate(ref Bitmap bmap);
		
		protected RecognitionDefZonal()
		{
			// Created here so subclasses can add zones right after construction.
			this.Zones = new Collection();
		}
		
		/// <summary>
		/// A Visual Basic Collection, indexed from 1.
		/// </summary>
		protected Collection Zones;
	}
}
