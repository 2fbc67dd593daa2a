/*
 * Shows recent files as a gallery on the inherited EffectPreviewBox. On construction, entries are
 * read from a new FileEntryList and only those whose file currently exists get an item.
 * GetSelectedPath returns the selected item's path only if that file still exists, and ""
 * otherwise. SetSelectedPath selects an existing item with the same path or inserts a new one and
 * selects index Count - 1. SaveEnabledEntries writes back only the items whose npV9fJjYIF() is
 * true, then calls jZ0HgdMwBn on the list.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.IO;
using sbrrEdQSGhv0Z43cpP;
using sdHHZU8XolFs7W9h8s;

namespace RecentFiles
{
	#region RecentImage Gallery Custom

	internal
		class
		RecentFileList
		:
		t8Jg3ci7lna8egFweX.EffectPreviewBox
	{
		public
			RecentFileList
			(
			Size	gridSize
			,
			Size	odSize
			,
			ebp7slHHKQLNuCG0opn.ChartContext odm
			)
			:
			base( gridSize, odSize, odm )
		{
			LoadEntries();
			Eycxatqrrw = true;
		}

		#region Access functions

    // -----------------------
		internal
			string
			GetSelectedPath()
			{
          // With no current item the cast yields null, which is reported as an empty string.
          ifL8P6zf5Bxwq7O7Gw.ImageFillItem CurPanel = (ifL8P6zf5Bxwq7O7Gw.ImageFillItem)this.p2XxEgCfiV();
          if(CurPanel==null)
          {
				return "";
          }
          // FileInfo can throw on a malformed path. Any exception, like a missing file, gives "".
          try
          {
            FileInfo fFile = new FileInfo(CurPanel.MY79JGPdTL());
            if(fFile.Exists)
            {
              return CurPanel.MY79JGPdTL();
            }
            return "";
          }
          catch(Exception)
          {
            return "";
          }
		} // GetSelectedPath

		#endregion


    // -----------------------
		protected void LoadEntries()
		{
        FileEntryList MRUList = new FileEntryList();

			this.hyOxMDxIR2.Clear();

			for(int i = 0; i < MRUList.Count; i++)
			{
				ifL8P6zf5Bxwq7O7Gw.ImageFillItem p = null;
				FileEntry entry = (FileEntry)MRUList[i];
				try
				{
          // An entry whose path throws or whose file is gone gets no item and is dropped without
          // notice.
          FileInfo fFile = new FileInfo(entry.in89qrGqte());
          if(fFile.Exists)
          {
            p = new ifL8P6zf5Bxwq7O7Gw.ImageFillItem(this, 4, entry.in89qrGqte(), entry.Alias, true);
          }
				}
				catch(Exception)
				{
				}

				if(p != null)
            this.hyOxMDxIR2.Add(p);
			}
      this.QQj2ofIBIe();

		} // LoadEntries

    // ---------------------------------------------
    internal
		void
      SetSelectedPath
			(
			string path
			)
		{
      // Ignore null or empty paths
			if( path == null || path == "" )
				return;

      // Counts items already passed, so a match on the third item gives oldActive 1 and selects
      // index 2.
      int oldActive = -1;

      foreach(Object pan in this.hyOxMDxIR2)
      {
				ifL8P6zf5Bxwq7O7Gw.ImageFillItem p = (ifL8P6zf5Bxwq7O7Gw.ImageFillItem)pan;
				// The path comparison is exact and case-sensitive string equality.
				if(p.MY79JGPdTL() == path)
				{
          this.A8TxfZtJio(oldActive+1);
          return;
        }
        oldActive++;
      }

      // Not found => insert
      this.ufF2f7UGV5(new ifL8P6zf5Bxwq7O7Gw.ImageFillItem(this, 4, path, "", false));
      this.QQj2ofIBIe();
      this.A8TxfZtJio(this.hyOxMDxIR2.Count - 1);
      } // SetSelectedPath

    // ---------------------------
    internal
		void
      SaveEnabledEntries()
      {
        FileEntryList MRUList = new FileEntryList();

        ifL8P6zf5Bxwq7O7Gw.ImageFillItem CurPanel;

        // Clears the new list so its contents become just the enabled items added below.
        MRUList.Clear();

			for(int i = 0; i < this.hyOxMDxIR2.Count; i++)
			{
          CurPanel = (ifL8P6zf5Bxwq7O7Gw.ImageFillItem)this.hyOxMDxIR2[i];
					if(CurPanel.npV9fJjYIF())
					{
            MRUList.Add( new FileEntry(CurPanel.MY79JGPdTL(), CurPanel.uCD9SfL41S()) );
          }
        }

        MRUList.jZ0HgdMwBn();
		} // SaveEnabledEntries
	} // RecentFileList

	#endregion
} // namespace RecentFiles
