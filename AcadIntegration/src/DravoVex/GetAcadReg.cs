/*
 * Describes one release found by the registry scan: its registry paths, version, language and
 * install path. For each of four items (BIM and Electric API and VLX) it holds an IS flag for
 * registered, an ISCheck flag that requests a toggle, and the name under which the item was found.
 */
using System;
using System.Collections.Generic;

namespace DravoVex
{
    public class GetAcadReg
    {
        public string AcadAPIRegStr;
        public string AcadVLXRegStr;
        public string AcadProductRegStr;
        public string LISPSYS;
        public string Version;
        public string Language;
        public string AcadPath;
        public bool ISPrinevikAPI;
        public bool ISCheckPrinevikAPI;
        public string PrinevikAPISubkey;
        public bool ISPrinevikVLX;
        public bool ISCheckPrinevikVLX;
        public string PrinevikVLXValue;
        public bool ISPrinevikEAPI;
        public bool ISCheckPrinevikEAPI;
        public string PrinevikEAPISubkey;
        public bool ISPrinevikEVLX;
        public bool ISCheckPrinevikEVLX;
        public string PrinevikEVLXValue;

        // 프로필별로 등록된 모든 VLX 레지스트리 경로
        public List<string> AcadVLXRegStrList = new List<string>();
    }
}
