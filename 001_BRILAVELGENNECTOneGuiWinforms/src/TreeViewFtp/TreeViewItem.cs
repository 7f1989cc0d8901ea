/*
 * Two abstract property bags describe entries of a file listing for a tree view: file type, root
 * flag, icon, size and name, plus the derived IsDirectory and IsGroup flags. ItemBase adds
 * timestamps, permission and two paths, and keeps its file type internal. ItemBaseCommand makes
 * the file type public and adds media and parent-name fields. ItemFtp and ItemCommand are empty
 * concrete subclasses that let each shape be instantiated.
 */
namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeViewFtp
{
    using System;

    /// <summary>
    /// FileType is internal here, so code outside this assembly reads an item's kind only through
    /// IsDirectory and IsGroup.
    /// </summary>
    public abstract class ItemBase
    {
        #region プロパティ

        /// <summary>
        /// True only when FileType equals FileSystemType.Directory; every other FileSystemType
        /// value yields false.
        /// </summary>
        public bool IsDirectory
        {
            get
            {
                if (this.FileType != FileSystemType.Directory)
                {
                    return false;
                }

                return true;
            }
        }

        /// <summary>
        /// The root flag wins. An item with IsRoot set counts as a group even if its FileType is
        /// not Directory. Otherwise the result is the same as IsDirectory.
        /// </summary>
        public bool IsGroup
        {
            get
            {
                if (this.IsRoot)
                {
                    return true;
                }

                return this.IsDirectory;
            }
        }

        /// <summary>
        /// ファイル種別を取得または設定します
        /// </summary>
        internal FileSystemType FileType { get; set; }

        /// <summary>
        /// ルートフォルダを取得または設定します
        /// </summary>
        public bool IsRoot { get; set; }

        /// <summary>
        /// TreeView に表示するアイコンを取得または設定します
        /// </summary>
        public ItemIconIndex Icon { get; set; }

        /// <summary>
        /// ファイルの作成日時を取得または設定します
        /// </summary>
        public DateTime Created { get; set; }

        /// <summary>
        /// ファイルのサイズを取得または設定します
        /// </summary>
        public long Size { get; set; }

        /// <summary>
        /// ファイルのアクセス権を取得または設定します
        /// </summary>
        public int Permission { get; set; }

        /// <summary>
        /// ファイルの名前を取得または設定します
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// 自身のフルパスを取得または設定します
        /// </summary>
        public string FullPath { get; set; }

        public string FtpPath { get; set; }

        /// <summary>
        /// ファイルの更新日時を取得または設定します
        /// </summary>
        public DateTime LastModifiedTime { get; set; }

        #endregion
    }

    /// <summary>
    /// Applies the same IsDirectory and IsGroup rules as ItemBase, but with a publicly settable
    /// FileType and no timestamps, permission or paths.
    /// </summary>
    public abstract class ItemBaseCommand
    {
        #region プロパティ

        public bool IsDirectory
        {
            get
            {
                if (this.FileType != FileSystemType.Directory)
                {
                    return false;
                }

                return true;
            }
        }

        public bool IsGroup
        {
            get
            {
                if (this.IsRoot)
                {
                    return true;
                }

                return this.IsDirectory;
            }
        }

        /// <summary>
        /// ファイル種別を取得または設定します
        /// </summary>
        public FileSystemType FileType { get; set; }

        /// <summary>
        /// ルートフォルダを取得または設定します
        /// </summary>
        public bool IsRoot { get; set; }

        /// <summary>
        /// TreeView に表示するアイコンを取得または設定します
        /// </summary>
        public ItemIconIndex Icon { get; set; }

        /// <summary>
        /// ファイルのサイズを取得または設定します
        /// </summary>
        public long Size { get; set; }

        /// <summary>
        /// ファイルの名前を取得または設定します
        /// </summary>
        public string Name { get; set; }

        public bool IsMedia { get; set; }
        public string Media { get; set; }
        public string ParentName { get; set; }

        #endregion
    }

    /// <summary>
    /// Adds no members; exists so the abstract command shape can be instantiated.
    /// </summary>
    public class ItemCommand : ItemBaseCommand
    {
    }

    public class ItemFtp : ItemBase
    {
    }
}
