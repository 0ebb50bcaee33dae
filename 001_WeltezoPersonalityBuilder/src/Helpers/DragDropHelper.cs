using Weltezo.Personality.FixtureResources;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Windows.Forms;
using IDataObject = System.Windows.Forms.IDataObject;

namespace Weltezo.Personality.Builder.Helpers
{
    public static class DragDropHelper
    {
        #region IDataObject Helpers

        /// <summary>
        /// Reads a payload stored under the full name of TData and returns it only when its runtime
        /// type is exactly TData; a subclass or a different type under that name fails. With
        /// getFirst and a list payload, the list's first element is returned instead, and an empty
        /// list fails.
        /// </summary>
        public static bool TryGetDragData<TData>(IDataObject data, out object result, bool getFirst = false) where TData : class
        {
            Type desired = typeof(TData);

            // Get the data from the type it was dragged as
            if (data.GetDataPresent(desired.FullName))
            {
                // should have the correct type
                object resultTest = data.GetData(desired.FullName);

                // The exact type check rather than an "is" test means a derived instance stored
                // under the base name is rejected.
                if (resultTest != null && resultTest.GetType() == desired)
                {
                    IList resultList = resultTest as IList;

                    // Take an element from a list instead of the list itself
                    if (getFirst && resultList != null)
                    {
                        // An empty list skips the else branch as well, so control falls through to
                        // the failure result.
                        if (resultList.Count > 0)
                        {
                            result = resultList[0];
                            return result != null;
                        }
                    }
                    else
                    {
                        result = resultTest;
                        return true;
                    }
                }
            }

            // Failed to get the data
            result = null;
            return false;
        }

        #endregion IDataObject Helpers

        #region Tree Processing

        /// <summary>
        /// Decides whether an item of itemType may be dropped onto a tree node of nodeType. An
        /// unknown itemType or an unlisted nodeType returns false. The table is rebuilt on every
        /// call.
        /// </summary>
        public static bool AuthoriseNodeDrop(string nodeType, string itemType)
        {
            var found = new List<DragDropPair>
                    {
                        new DragDropPair
                        {
                            Element = "Attribute",
                            Allowed =
                            {
                                "AttributeRoot", "Mode", "Condition", "ModeAttributes", "CellMaster"
                            }
                        },
                        new DragDropPair
                        {
                            Element = "Function",
                            Allowed =
                            {
                                "Attribute", "Condition", "PalettesRoot", "MacrosRoot", "PaletteGroup", "Palette"
                            }
                        },
                        new DragDropPair
                        {
                            Element = "History",
                            Allowed =
                            {
                                "HistoryRoot"
                            }
                        },
                        new DragDropPair
                        {
                            Element = "Mode",
                            Allowed =
                            {
                                "ModesRoot"
                            }
                        },
                        new DragDropPair
                        {
                            Element = "Macro",
                            Allowed =
                            {
                                "MacrosRoot"
                            }
                        },
                        new DragDropPair
                        {
                            Element = "Palettes",
                            Allowed =
                            {
                                "PalettesRoot", "PaletteGroup", "Weltezo.Personality.Function"
                            }
                        },
                        new DragDropPair
                        {
                            Element = "ModeAttribute",
                            Allowed =
                            {
                                "Mode"
                            }
                        },
                        new DragDropPair
                        {
                            Element = "Condition",
                            Allowed =
                            {
                                "Attribute"
                            }
                        },
                        new DragDropPair
                        {
                            Element = "MacroStep",
                            Allowed =
                            {
                                "Macro"
                            }
                        },
                        new DragDropPair
                        {
                            Element = "PaletteTable",
                            Allowed =
                            {
                                "PalettesRoot"
                            }
                        },
                        new DragDropPair
                        {
                            Element = "PaletteGroupCollection",
                            Allowed =
                            {
                                "PalettesRoot", "PaletteGroup"
                            }
                        },
                        new DragDropPair
                        {
                            Element = "SwatchResourceBinding",
                            Allowed =
                            {
                                "Function"
                            }
                        },
                        new DragDropPair
                        {
                            Element = "FileDrop",
                            Allowed =
                            {
                                "Function"
                            }
                        },
                        new DragDropPair
                        {
                            Element = "FileContents",
                            Allowed =
                            {
                                "Function"
                            }
                        }
                    }.Where(item => item.Element == itemType).FirstOrDefault();

            // A null itemType matches no entry, so FirstOrDefault gives null and the drop is
            // refused.
            return found != null && found.Allowed.Contains(nodeType);
        }

        /// <summary>
        /// One drag rule: an element type and the set of node types that accept it.
        /// </summary>
        private class DragDropPair
        {
            public DragDropPair()
            {
                Allowed = new HashSet<string>();
            }

            public string Element
            {
                get;
                set;
            }

            public HashSet<string> Allowed
            {
                get;
                set;
            }
        }

        #endregion Tree Processing

        #region Drag & Drop

        /// <summary>
        /// File drops take priority over list-item drags. A list-view selection is handed to the
        /// target one item at a time, as single-file drops of each swatch binding's file, and the
        /// result is always false whether or not any item was applied.
        /// </summary>
        public static bool ProcessDrop(DragEventArgs e, FixtureNode target)
        {
            if (e.Data.GetDataPresent(DataFormats.FileDrop) ||
                e.Data.GetDataPresent("FileContents"))
            {
                return ProcessFileDrop(e, target);
            }

            object selected;
            if (DragDropHelper.TryGetDragData<ListView.SelectedListViewItemCollection>(e.Data, out selected))
            {
                foreach (var item in (ListView.SelectedListViewItemCollection)selected)
                {
                    // A selected item that is not a TemplateListItem throws here; items whose Data
                    // is not a swatch binding are skipped.
                    FixtureResourceBinding<Swatch> swatchResources = ((TemplateListItem)item).Data as FixtureResourceBinding<Swatch>;

                    if (swatchResources != null)
                    {
                        return target.ProcessFileDrop(new string[] { swatchResources.File });
                    }
                }
            }

            return false;
        }

        #endregion Drag & Drop

        #region File Drags

        /// <summary>
        /// Explorer drops supply file paths; clipboard-style drops supply the file bytes under
        /// "FileContents". Only the first file is read. When neither is usable, true is still
        /// returned.
        /// </summary>
        public static bool ProcessFileDrop(DragEventArgs e, FixtureNode target)
        {
            // We work with 2 types of file drag, one is when click dragging it from explorer which we know the file location
            // The other is via the clipboard where its actually dragging the text of the whole file

            string[] names = e.Data.GetData(DataFormats.FileDrop, false) as string[];
            if (names != null)
            {
                return target.ProcessFileDrop(names);
            }

            if (e.Data.GetDataPresent("FileContents"))
            {
                // Index 0 selects the first file when several contents are offered.
                MemoryStream memoryStream = GetStreamData(e.Data, "FileContents", 0);

                if (memoryStream != null)
                {
                    return target.ProcessFileDrop(memoryStream);
                }
            }

            return true;
        }

        /// <summary>
        /// Fetches one entry of a clipboard format through COM, asking for an HGLOBAL, stream or
        /// storage medium. Returns null when a storage medium comes back, after releasing it. The
        /// COM GetData call throws if the format or index is unavailable.
        /// </summary>
        public static MemoryStream GetStreamData(IDataObject data, string format, int index)
        {
            // This uses COM interop to get the IDataObject, and a magic method to
            // decode its contents to a metafile (which is basically a stream)

            System.Runtime.InteropServices.ComTypes.IDataObject comTypeData = (System.Runtime.InteropServices.ComTypes.IDataObject)data;

            FORMATETC formatetc = new FORMATETC();
            // The COM structure wants the registered clipboard format id as a short.
            formatetc.cfFormat = (short)DataFormats.GetFormat(format).Id;
            formatetc.dwAspect = DVASPECT.DVASPECT_CONTENT;
            formatetc.lindex = index;
            formatetc.ptd = new System.IntPtr(0);
            formatetc.tymed = TYMED.TYMED_HGLOBAL | TYMED.TYMED_ISTREAM | TYMED.TYMED_ISTORAGE;
            STGMEDIUM stgmedium = new STGMEDIUM();

            // GetData fills stgmedium. The HGLOBAL branch passes it to the framework's private
            // reader, and the stream branch releases its pointer itself.
            comTypeData.GetData(ref formatetc, out stgmedium);

            switch (stgmedium.tymed)
            {
                case TYMED.TYMED_HGLOBAL:

                    // The funnily enough "innerData" member is the real
                    // data object and has nicer wrappers around certain functions,
                    // so we just borrow it via reflection
                    IDataObject innerData = (IDataObject)data.GetType().GetField("innerData", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(data);

                    return (MemoryStream)innerData.GetType().GetMethod("GetDataFromHGLOBLAL", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(innerData, new object[] { DataFormats.GetFormat((int)formatetc.cfFormat).Name, stgmedium.unionmember });

                case TYMED.TYMED_ISTREAM:

                    IStream stream = null;
                    try
                    {
                        stream = (IStream)Marshal.GetObjectForIUnknown(stgmedium.unionmember);
                        // GetObjectForIUnknown takes its own reference, so the pointer received in
                        // the medium is released at once.
                        Marshal.Release(stgmedium.unionmember);

                        System.Runtime.InteropServices.ComTypes.STATSTG stat = default(System.Runtime.InteropServices.ComTypes.STATSTG);
                        stream.Stat(out stat, 0);

                        // The whole stream is read in one call, so its size must fit in a single
                        // byte array.
                        byte[] buffer = new byte[stat.cbSize];

                        stream.Read(buffer, buffer.Length, System.IntPtr.Zero);

                        return new MemoryStream(buffer);
                    }
                    finally
                    {
                        Marshal.ReleaseComObject(stream);
                    }

                case TYMED.TYMED_ISTORAGE:
                    // The storage is not read, so the pointer received in the medium is released.
                    Marshal.Release(stgmedium.unionmember);
                    break;
            }

            return null;
        }

        #endregion File Drags
    }
}
