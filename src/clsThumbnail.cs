using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

using Microsoft.VisualBasic;
namespace FreePhotomasterPro.NET
{
    public class clsThumbnail
    {
        private int MAX_PATH;
        public clsThumbnail()
        {
            MAX_PATH = 1024;
        }

        /// <summary>
        /// Returns an HBITMAP handle as an int, or 0 when the file is skipped, not found, or
        /// extraction fails; all errors are swallowed rather than thrown.
        /// </summary>
        public int GetThumbnailImage(string filePath, int sizepic)
        {
            //リターン値
            int hbmp = 0;
            //ISHailFolderインスタンスの初期化
            IShellFolder MyShellFolder = null;

            object pIExtractImage = null;
            IntPtr pidlargs = default(IntPtr);
            IntPtr ppidl = default(IntPtr);

            IShellFolder ppsfDeskTop = null;
            pidlargs = IntPtr.Zero;

            Guid IID_IExtractImage = new Guid("BB2E617C-0920-11d1-9A0B-00C04FC2D6C1");
            Guid IID_IShellFolder = new Guid("000214E6-0000-0000-C000-000000000046");


            //指定されたファイルがHEIFならThumnail取らない
            try
            {


                //Windows XP(メジャーバージョン5)の場合のみHEIC/HEIFを除外します
                Version OS_Ver = System.Environment.OSVersion.Version;
                // Only major version 5 is excluded; every other Windows version tries to extract
                // HEIC/HEIF thumbnails.
                if (OS_Ver.Major == 5)
                {
                    // The extension comparison uses a case-sensitive text compare, so ".heic" in
                    // lower case only matches if GetKAKUTYOSI returns it in upper case.
                    if (Operators.CompareString(System.IO.Path.GetExtension(filePath).ToUpper(), ".HEIC", false) == 0 | Operators.CompareString(System.IO.Path.GetExtension(filePath).ToUpper(), ".HEIF", false) == 0)
                    {
                        hbmp = 0;
                        return hbmp;
                    }
                }

                string filename, Folderpath;
                SIZE size;
                Folderpath = System.IO.Path.GetDirectoryName(filePath);
                filename = System.IO.Path.GetFileName(filePath);
                //デスクトップフォルダのISHellFolderインターフェイスを取得
                ShellInterop.SHGetDesktopFolder(out MyShellFolder);
                //ShellItemのpidlを取得
                int pchEaten = 0;
                int pdwAttributes = 0;
                // Parsing the folder first yields a pidl relative to the desktop; binding to it
                // gives the parent folder, which can then parse the bare file name into a
                // single-level pidl as GetUIObjectOf expects.
                MyShellFolder.ParseDisplayName(IntPtr.Zero, IntPtr.Zero, Folderpath, ref pchEaten, ref ppidl, ref pdwAttributes);
                //pidlから親フォルダのISHellFolderを取得
                MyShellFolder.BindToObject(ppidl, IntPtr.Zero, ref IID_IShellFolder, ref ppsfDeskTop);


                //親フォルダからShellItemのpidlを取得
                pchEaten = 0;
                pdwAttributes = 0;
                ppsfDeskTop.ParseDisplayName(IntPtr.Zero, IntPtr.Zero, filename, ref pchEaten, ref pidlargs, ref pdwAttributes);
                //親フォルダのISHellFolderインターフェイスからIExtractImageインターフェイスを取得
                ppsfDeskTop.GetUIObjectOf(IntPtr.Zero, 1, ref pidlargs, ref IID_IExtractImage, 0, out pIExtractImage);

                //縮小画像のサイズ(sizepic×sizepic)
                size = new SIZE();
                // The requested box is square, for example sizepic 96 asks for at most 96 by 96
                // pixels.
                size.cx = sizepic;
                size.cy = sizepic;
                //縮小画像の取得
                int priority = (int)IEIFLAG.ORIGSIZE;
                IntPtr ptrFile = default(IntPtr);
                // The buffer holds MAX_PATH wide characters, and GetLocation receives MAX_PATH as its
                // character count, so the two must stay in step if either changes.
                IntPtr _pszPathBuffer = Marshal.AllocHGlobal(MAX_PATH * 2);
                try
                {
                    int pdwPriority = 0;
                    ((IExtractImage)pIExtractImage).GetLocation(_pszPathBuffer, MAX_PATH, ref pdwPriority, ref size, 32, ref priority);
                    ((IExtractImage)pIExtractImage).Extract(ref ptrFile);
                }
                catch (Exception ex)
                {
                }
                // If GetLocation or Extract threw, ptrFile is still zero and the method returns 0,
                // the same value as a skipped HEIC/HEIF file.
                if (!ptrFile.Equals(IntPtr.Zero))
                {
                    // The HBITMAP is truncated to 32 bits; the caller owns it and must free it,
                    // since nothing here deletes it.
                    hbmp = ptrFile.ToInt32();

                }
                else
                {
                    hbmp = 0;
                }
                // The path buffer and both pidls are freed only on the normal path; an exception
                // before this point skips these frees.
                if (_pszPathBuffer != IntPtr.Zero)
                {
                    Marshal.FreeHGlobal(_pszPathBuffer);
                }
                //ポインタ解放
                if (ppidl != IntPtr.Zero)
                {
                    Marshal.FreeCoTaskMem(ppidl);
                }
                if (pidlargs != IntPtr.Zero)
                {
                    Marshal.FreeCoTaskMem(pidlargs);
                }
            }
            catch (Exception ex)
            {
            }

            // These releases run whether or not an exception was thrown, so they must stay outside
            // the try block; each object may still be null when an earlier step failed.
            MRComObject(ref MyShellFolder);
            MRComObject(ref ppsfDeskTop);
            MRComObject(ref pIExtractImage);

            //Returm HBITMAP Handle
            return hbmp;
        }



        // Releases a COM object and clears the reference.
        private static void MRComObject<T>(ref T obj) where T : class
        {
            if (obj != null && Marshal.IsComObject(obj)) Marshal.ReleaseComObject(obj);
            obj = null;
        }

        #region ShellFolder
        public class ShellInterop
        {
            [DllImport("shell32.dll", CharSet = CharSet.Auto)]
            public static extern int SHGetDesktopFolder(out IShellFolder ppshf);
        }

        #region ShellInterfaces
        /// <summary>
        /// Vtable order must match the native interface exactly, because COM calls go by slot
        /// position, not by name.
        /// </summary>
        [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("000214E6-0000-0000-C000-000000000046")]
        public interface IShellFolder
        {
            //Translates a file object's or folder's display name into an item
            //identifier list.
            void ParseDisplayName(IntPtr hWnd, IntPtr pbc, string pszDisplayName, ref int pchEaten, ref IntPtr ppidl, ref int pdwAttributes);

            //Allows a client to determine the contents of a folder by creating an
            //item identifier enumeration object and returning its IEnumIDList interface.
            void EnumObjects(IntPtr hwndOwner, [MarshalAs(UnmanagedType.U4)] int grfFlags, out IntPtr ppenumIDList);

            //Requests a pointer to a subfolder's IShellFolder interface.
            void BindToObject(IntPtr pidl, IntPtr pbcReserved, ref Guid riid, ref IShellFolder ppvOut);

            //Requests a pointer to an object's storage interface.
            void BindToStorage(IntPtr pidl, IntPtr pbcReserved, ref Guid riid, [Out] IntPtr ppvObj);

            //Determines the relative order of two file objects or folders, given their
            //item identifier lists.
            [MethodImpl(MethodImplOptions.PreserveSig)]
            int CompareIDs(IntPtr lParam, IntPtr pidl1, IntPtr pidl2);

            //Requests an object that can be used to obtain information from or interact
            //with a folder object.
            void CreateViewObject(IntPtr hwndOwner, ref Guid riid, object ppvOut);

            //Retrieves the attributes of one or more file objects or subfolders. The
            //returned information is restricted to those attributes requested by the
            //caller and supported by the folder.
            void GetAttributesOf(int cidl, IntPtr apidl, [MarshalAs(UnmanagedType.U4)] ref int rgfInOut);

            //Retrieves an OLE interface that can be used to carry out actions on the
            //specified file objects or folders.
            void GetUIObjectOf(IntPtr hwndOwner, int cidl, ref IntPtr apidl, ref Guid riid, [Out] int prgfInOut, [Out, MarshalAs(UnmanagedType.IUnknown)] out object ppvOut);

            //This method retrieves the display name for the specified file object or
            //subfolder.
            void GetDisplayNameOf(IntPtr pidl, [MarshalAs(UnmanagedType.U4)] int uFlags, ref STRRET_CSTR lpName);

            //Sets the display name of a file object or subfolder, changing the item
            //identifier in the process.
            void SetNameOf(IntPtr hwndOwner, IntPtr pidl, [MarshalAs(UnmanagedType.LPWStr)] string lpszName, [MarshalAs(UnmanagedType.U4)] int uFlags, ref IntPtr ppidlOut);
        }


        #endregion

        #region ExtractImage Interfaces

        /// <summary>
        /// GetLocation must come before Extract in this declaration to keep the vtable slots
        /// aligned.
        /// </summary>
        [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("BB2E617C-0920-11d1-9A0B-00C04FC2D6C1")]
        public interface IExtractImage
        {
            [MethodImpl(MethodImplOptions.PreserveSig)]
            void GetLocation(IntPtr pszPathBuffer, int cch, ref int pdwPriority, ref SIZE prgSize, int dwRecClrDepth, ref int pdwFlags);
            [MethodImpl(MethodImplOptions.PreserveSig)]
            void Extract(ref IntPtr phBmpThumbnail);
        }

        public enum IEIFLAG
        {
            ASYNC = 1,
            CACHE = 2,
            ASPECT = 4,
            OFFLINE = 8,
            GLEAM = 16,
            SCREEN = 32,
            ORIGSIZE = 64,
            NOSTAMP = 128,
            NOBORDER = 256,
            QUALITY = 512
        }

        #endregion

        public struct SIZE
        {
            public int cx;
            public int cy;
        }

        /// <summary>
        /// pOleStr, uOffset and strName share offset 4 as a union; uType decides which one is
        /// valid.
        /// </summary>
        [Serializable(), System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        public struct STRRET_CSTR
        {
            [System.Runtime.InteropServices.FieldOffset(0), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U4)]
            public int uType;
            [System.Runtime.InteropServices.FieldOffset(4), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
            public string pOleStr;
            [System.Runtime.InteropServices.FieldOffset(4)]
            public Int32 uOffset;
            [System.Runtime.InteropServices.FieldOffset(4), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst = 520)]
            public byte[] strName;
        }
        #endregion
    }
}
