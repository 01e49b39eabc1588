using System;
using System.Data;
using System.Windows.Forms;
using BribeDor ;
using DIS ;
using FISEG ;

namespace DEBUG
{
	/// <summary>
	/// Fills ListViews with what the last scan and decode found.
	/// </summary>
	public class DBG
	{
		Segment mSegment ;

		public DBG(ref AutoScaleImage pAS,ref Segment pSegment,int pKey)
		{
			mSegment = pSegment ;
		}

		public void InitializeListView(ListView pList)
		{
			pList.Items.Clear() ;
			pList.Columns.Clear() ;
			pList.View = View.Details ;
			pList.FullRowSelect = true ;
		}

		/// <summary>
		/// The columns of the component table behind SegmentDataView1 and SegmentDataView2.
		/// </summary>
		public void SetListViewHeaders1(ListView pList)
		{
			foreach(DataColumn lColumn in mSegment.SegmentDataView1.Table.Columns)
			{
				pList.Columns.Add(lColumn.ColumnName,60,HorizontalAlignment.Left) ;
			}
		}

		public void LoadBarListView(ListView pList,DataView pView)
		{
			foreach(DataRowView lRow in pView)
			{
				ListViewItem lItem = new ListViewItem(lRow[0].ToString()) ;
				for(int i = 1 ; i < pView.Table.Columns.Count ; i++)
				{
					lItem.SubItems.Add(lRow[i].ToString()) ;
				}
				pList.Items.Add(lItem) ;
			}
		}

		public void SetListViewHeaders2(ListView pList)
		{
			pList.Columns.Add("Row",50,HorizontalAlignment.Left) ;
			pList.Columns.Add("Character",70,HorizontalAlignment.Left) ;
			pList.Columns.Add("BinaryValues",120,HorizontalAlignment.Left) ;
			pList.Columns.Add("CharacterValue",100,HorizontalAlignment.Left) ;
			pList.Columns.Add("StatusMessage",200,HorizontalAlignment.Left) ;
		}

		/// <summary>
		/// An item for each decoded character of each row.
		/// </summary>
		public void LoadBarListView2(ListView pList)
		{
			foreach(RowStatisticBar lRS in mSegment.BarList)
			{
				foreach(RowStatisticBar.Character lCH in lRS.Characters)
				{
					pList.Items.Add(new ListViewItem(new string[] {lRS.Sequence.ToString(),lCH.Sequence.ToString(),lCH.BinaryValues,lCH.CharacterValue,lCH.StatusMessage})) ;
				}
			}
		}

		public void SetListViewHeaders3(ListView pList)
		{
			pList.Columns.Add("Sequence",70,HorizontalAlignment.Left) ;
			pList.Columns.Add("Barcode",160,HorizontalAlignment.Left) ;
			pList.Columns.Add("Status",160,HorizontalAlignment.Left) ;
			pList.Columns.Add("X",50,HorizontalAlignment.Right) ;
			pList.Columns.Add("Y",50,HorizontalAlignment.Right) ;
			pList.Columns.Add("Height",50,HorizontalAlignment.Right) ;
			pList.Columns.Add("Width",50,HorizontalAlignment.Right) ;
		}

		/// <summary>
		/// An item for each row of BarList: Sequence, BarcodeValue, StatusMessage, X1, Y1, height
		/// and width. Barcode.SetSampleColor reads the last four back.
		/// </summary>
		public void LoadBarListView3(ListView pList)
		{
			foreach(RowStatisticBar lRS in mSegment.BarList)
			{
				pList.Items.Add(new ListViewItem(new string[] {lRS.Sequence.ToString(),lRS.BarcodeValue,lRS.StatusMessage,
					lRS.X1.ToString(),lRS.Y1.ToString(),(lRS.Y2 - lRS.Y1 + 1).ToString(),(lRS.X2 - lRS.X1 + 1).ToString()})) ;
			}
		}
	}
}
