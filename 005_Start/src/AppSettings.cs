using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace Start
{
    /// <summary>
    /// アプリケーションの設定を格納するクラスです。
    /// </summary>
    public class AppSettings
    {
        /// <summary>
        /// ダウンロード項目の数の初期値
        /// </summary>
        private const int COUNT_DOWNLOAD = 10;

        /// <summary>
        /// Bランク項目の数の初期値
        /// </summary>
        private const int COUNT_B = 5;

        /// <summary>
        /// 動作環境の数の初期値
        /// </summary>
        private const int COUNT_REQUIREMENTS = 10;

        /// <summary>
        /// プロフェッショナル・スタンダード・ライト言語 ("ja"／"en")
        /// (Professional／Standard／Light language、"ja"／"en")
        /// </summary>
        private string _language = "ja";

        /// <summary>
        /// プロダクト名 (※ご自身の製品名に書き換えてください)
        /// (Product name)
        /// </summary>
        private string _productName = "XXXXX";

        /// <summary>
        /// ダウンロード項目を格納します。
        /// (Download)
        /// </summary>
        private string[] _download = new string[COUNT_DOWNLOAD];

        /// <summary>
        /// ダウンロードURLを格納します。
        /// (Download URL)
        /// </summary>
        private string[] _downloadUrl = new string[COUNT_DOWNLOAD];

        /// <summary>
        /// Readmeファイル名 (※Readmeファイル名は添付CD-ROM内の実ファイル名と一致させてください)
        /// (Readme file name)
        /// </summary>
        private string _fileNameReadme = "Readme.txt";

        /// <summary>
        /// デベロッパーURL (※要するにデベロッパーサイトのURLです。CDP等を配布される場合は、非表示に設定してください)
        /// (Developer URL)
        /// </summary>
        private string _developerUrl = "http://www.developer.example/";

        /// <summary>
        /// プロダクトURL (※要するにご自身の製品のサイトのトップページのURLです。このアプリケーションは、Readmeファイルから
        /// 参照される形態が最も典型的な運用だと思います。
        /// Readmeファイルから参照する場合は、Readme.htm等をダブルクリックしたり、Readmeファイル内から
        /// リンクを辿ったりしてもこのアプリケーションを起動できるように、Readmeファイルからこのアプリケーションへの
        /// 相対パスを、プロダクトURLの後ろに「?path=../xxx/start.exe」と書いて（例は一例で、実際はご自身の場所に合わせて
        /// 長さを調整してください）、「http://www.myproduct.example/?path=../xxx/start.exe」のようにすれば、
        /// Internet Explorerが勝手にReadmeファイルをアプリケーション名で保存して実行してしまうのを防止できます)
        /// (Product URL)
        /// </summary>
        private string _productUrl = "http://www.developer.example/";

        /// <summary>
        /// Aランク項目1 (プロフェッショナル・スタンダード・ライト対応。「A」でなく「P」「S」「L」等の場合は、
        /// <see cref="ItemA2"/>、<see cref="ItemA3"/>の各プロパティの箇所に書き込んでください)
        /// (Professional／Standard／Light item 1)
        /// </summary>
        private string _itemA1 = "Professional Edition (FREE)";

        /// <summary>
        /// Aランク項目2 (プロフェッショナル・スタンダード・ライト対応。「A」でなく「P」「S」「L」等の場合は、
        /// <see cref="ItemA1"/>、<see cref="ItemA3"/>の各プロパティの箇所に書き込んでください)
        /// (Professional／Standard／Light item 2)
        /// </summary>
        private string _itemA2 = "Standard Edition (FREE)";

        /// <summary>
        /// Aランク項目3 (プロフェッショナル・スタンダード・ライト対応。「A」でなく「P」「S」「L」等の場合は、
        /// <see cref="ItemA1"/>、<see cref="ItemA2"/>の各プロパティの箇所に書き込んでください)
        /// (Professional／Standard／Light item 3)
        /// </summary>
        private string _itemA3 = "Light Edition (FREE)";

        /// <summary>
        /// Professional item 4
        /// <see cref="ItemA1"/>参照
        /// </summary>
        private string _itemA4 = "";

        /// <summary>
        /// Professional item 5
        /// <see cref="ItemA1"/>参照
        /// </summary>
        private string _itemA5 = "";

        /// <summary>
        /// Bランク項目1
        /// (B item 1)
        /// </summary>
        private string _itemB1 = "Microsoft Visual C#";

        /// <summary>
        /// Bランク項目2
        /// (B item 2)
        /// </summary>
        private string _itemB2 = "Microsoft Visual Basic";

        /// <summary>
        /// Bランク項目3
        /// (B item 3)
        /// </summary>
        private string _itemB3 = "";

        /// <summary>
        /// Bランク項目4
        /// (B item 4)
        /// </summary>
        private string _itemB4 = "";

        /// <summary>
        /// Bランク項目5
        /// (B item 5)
        /// </summary>
        private string _itemB5 = "";

        /// <summary>
        /// 起動ファイル名1
        /// (File name 1)
        /// </summary>
        private string[] _fileNameA1 = new string[COUNT_B];

        /// <summary>
        /// 起動ファイル名2
        /// (File name 2)
        /// </summary>
        private string[] _fileNameA2 = new string[COUNT_B];

        /// <summary>
        /// 起動ファイル名3
        /// (File name 3)
        /// </summary>
        private string[] _fileNameA3 = new string[COUNT_B];

        /// <summary>
        /// 起動ファイル名4
        /// (File name 4)
        /// </summary>
        private string[] _fileNameA4 = new string[COUNT_B];

        /// <summary>
        /// 起動ファイル名5
        /// (File name 5)
        /// </summary>
        private string[] _fileNameA5 = new string[COUNT_B];

        /// <summary>
        /// 動作環境項目
        /// (Requirements)
        /// </summary>
        private string[] _requirements = new string[COUNT_REQUIREMENTS];

        /// <summary>
        /// 新しい <see cref="AppSettings"/> クラスのインスタンスを初期化します。
        /// </summary>
        public AppSettings()
        {
            // Arrays created with new string[n] start out holding null in every slot. This loop
            // puts "" in all COUNT_DOWNLOAD (10) slots first, so unused entries read as empty
            // strings rather than null.
            for (int i = 0; i < COUNT_DOWNLOAD; ++i)
            {
                // Both arrays are cleared in the same pass because both are sized COUNT_DOWNLOAD.
                // Giving one a different length would make this loop index past the end of the
                // shorter one.
                this._download[i] = "";
                this._downloadUrl[i] = "";
            }

            // These defaults must come after the blanking loop, or the loop would overwrite them
            // with "". Only slots 0 and 1 get text; slots 2 to 9 stay "".
            this._download[0] = "Microsoft .NET Framework 2.0";
            this._download[1] = "Microsoft SQL Server Compact 3.5";
            // Download and DownloadUrl are paired by index: the label at Download[i] goes with the
            // address at DownloadUrl[i]. Adding or removing an entry in one array without the
            // other shifts every later pairing.
            this._downloadUrl[0] = "http://www.microsoft.com/downloads/details.aspx?familyid=5b2c0358-915b-4eb5-9b1d-10e506da9d0f&displaylang=en";
            this._downloadUrl[1] = "http://www.microsoft.com/downloads/details.aspx?familyid=e497988a-c93a-404c-b161-3a0b323dce24&displaylang=en";

            // One loop clears all five launch-file arrays because each is sized COUNT_B (5).
            // Resizing a single array by itself would make this loop overrun it, or leave its
            // extra slots null.
            for (int i = 0; i < COUNT_B; ++i)
            {
                this._fileNameA1[i] = "";
                this._fileNameA2[i] = "";
                this._fileNameA3[i] = "";
                this._fileNameA4[i] = "";
                this._fileNameA5[i] = "";
            }

            // Only the first slot of the first launch-file array gets a default name. Every other
            // slot of all five arrays stays "".
            this._fileNameA1[0] = "XXXXX.exe";

            // Every requirement slot gets "" first, so the seven lines left unset after the
            // defaults below read as empty, not null.
            for (int i = 0; i < COUNT_REQUIREMENTS; ++i)
            {
                this._requirements[i] = "";
            }

            // Slots 0 to 2 get the default lines and slots 3 to 9 stay "". This must follow the
            // clearing loop above.
            this._requirements[0] = "* Microsoft Windows 2000, XP, Vista, 7 (32bit/64bit)";
            this._requirements[1] = "* Microsoft .NET Framework 2.0";
            this._requirements[2] = "* Microsoft SQL Server Compact 3.5";
        }

        /// <summary>
        /// プロフェッショナル・スタンダード・ライト言語 ("ja"／"en") を取得または設定します。
        /// </summary>
        /// <value>プロフェッショナル・スタンダード・ライト言語 ("ja"／"en")。初期値は "ja" です。
        /// ※英語にする場合は、"en"と設定してください。ローカライズの扱いになるため、コンパイラーの
        /// 種類によっては、Start.exe.configにも同じ設定を書く必要がありますので、ご注意ください。</value>
        /// <remarks>
        /// [言語] プロフェッショナル・スタンダード・ライト言語("ja"／"en")
        /// [Language] Professional／Standard／Light language ("ja"／"en")
        /// </remarks>
        public string Language
        {
            get
            {
                // Before any set, this returns the field default "ja".
                return this._language;
            }
            set
            {
                // Any string is accepted as it stands. Nothing here limits the value to "ja" or
                // "en", changes its case, or rejects null.
                this._language = value;
            }
        }

        /// <summary>
        /// プロダクト名(※ご自身の製品名に書き換えてください)を取得または設定します。
        /// </summary>
        /// <value>プロダクト名。初期値は "XXXXX" です。</value>
        /// <remarks>
        /// [言語] プロダクト名(※ご自身の製品名に書き換えてください)
        /// [Language] Product name
        /// </remarks>
        public string ProductName
        {
            get
            {
                return this._productName;
            }
            set
            {
                // The value is stored as given. Null and "" are both accepted.
                this._productName = value;
            }
        }

        /// <summary>
        /// ダウンロード項目を格納します。
        /// </summary>
        /// <value>ダウンロード項目。初期値は 要素数10 の文字列配列です。</value>
        /// <remarks>
        /// [言語] ダウンロード項目（※履歴やファイルのバージョン等の
        /// 情報は、Readmeファイル側に書くのがよいと思いますが、
        /// ここでは〇年〇月等を記載する想定です）
        /// [Language] Download
        /// </remarks>
        public string[] Download
        {
            get
            {
                // The caller gets the stored array itself. Writing to an element through this
                // reference changes the settings directly.
                return this._download;
            }
            set
            {
                // The setter stores the caller's array reference unchanged. It does not check the
                // length against COUNT_DOWNLOAD and does not turn null entries into "". Those
                // guarantees hold only for the array the constructor builds.
                this._download = value;
            }
        }

        /// <summary>
        /// ダウンロードURLを格納します。
        /// </summary>
        /// <value>ダウンロードURL。初期値は 要素数10 の文字列配列です。</value>
        /// <remarks>
        /// [言語] ダウンロードURL
        /// [Language] Download URL
        /// </remarks>
        public string[] DownloadUrl
        {
            get
            {
                // The stored array is returned, so element writes by the caller go straight into
                // these settings.
                return this._downloadUrl;
            }
            set
            {
                // The reference is stored as given, with no check that its length still matches
                // Download. Replacing only one of the two arrays can break the pairing by index.
                this._downloadUrl = value;
            }
        }

        /// <summary>
        /// Readmeファイル名 (※Readmeファイル名は添付CD-ROM内の実ファイル名と
        /// 一致させてください)を取得または設定します。
        /// </summary>
        /// <value>Readmeファイル名。初期値は "Readme.txt" です。</value>
        /// <remarks>
        /// [言語] Readmeファイル名
        /// [Language] Readme file name
        /// </remarks>
        public string FileNameReadme
        {
            get
            {
                return this._fileNameReadme;
            }
            set
            {
                // The name is stored as given, with no check that such a file exists.
                this._fileNameReadme = value;
            }
        }

        /// <summary>
        /// デベロッパーURL (※要するにデベロッパーサイトのURLです。
        /// CDP等を配布される場合は、非表示に設定してください)を取得
        /// または設定します。
        /// </summary>
        /// <value>デベロッパーURL。初期値は "http://www.developer.example/" です。</value>
        /// <remarks>
        /// [言語] デベロッパーURL
        /// [Language] Developer URL
        /// </remarks>
        public string DeveloperUrl
        {
            get
            {
                return this._developerUrl;
            }
            set
            {
                this._developerUrl = value;
            }
        }

        /// <summary>
        /// プロダクトURL (※要するにご自身の製品のサイトのトップページの
        /// URLです。このアプリケーションは、Readmeファイルから参照
        /// される形態が最も典型的な運用だと思います。Readmeファイルか
        /// ら参照する場合は、Readme.htm等をダブルクリックしたりリンク
        /// を辿ったりしてもこのアプリケーションを起動できるように、
        /// Readmeファイルからこのアプリケーションへの相対パスを、プロダ
        /// クトURLの後ろに「?path=../xxx/start.exe」と書いて（例は一例
        /// で、実際はご自身の場所に合わせて長さを調整してください）、
        /// 「http://www.myproduct.example/?path=../xxx/start.exe」のように
        /// すれば、InternetExplorerが勝手にReadmeファイルをアプリケー
        /// ション名で保存して実行してしまうのを防止できます)を取得または設定します。
        /// </summary>
        /// <value>プロダクトURL。初期値は "http://www.developer.example/" です。</value>
        /// <remarks>
        /// [言語] プロダクトURL（※要するにご自身の製品のサイトのトップページのURLです。
        /// このアプリケーションは、Readmeファイルから参照される形態が
        /// 最も典型的な運用だと思います。Readmeファイルから参照する場合は、
        /// Readme.htm等をダブルクリックしたりリンクを辿ったりしても
        /// このアプリケーションを起動できるように、Readmeファイルからこの
        /// アプリケーションへの相対パスを、プロダクトURLの後ろに
        /// 「?path=../xxx/start.exe」と書いて（xxxは実際はご自身の場所に合わせて長さを調整してください）、
        /// 「http://www.myproduct.example/?path=../xxx/start.exe」のようにすれば、
        /// InternetExplorerが勝手にReadmeファイルをアプリケーション名で
        /// 保存して実行してしまうのを防止できます）
        /// [Language] Product URL
        /// </remarks>
        public string ProductUrl
        {
            get
            {
                // Before any set, this returns the same default as DeveloperUrl.
                return this._productUrl;
            }
            set
            {
                // Any text after the address, such as a "?path=..." query, is kept as part of this
                // string. The setter does not parse or check it.
                this._productUrl = value;
            }
        }

        /// <summary>
        /// Aランク項目1 (プロフェッショナル・スタンダード・ライト対応。「A」でなく「P」「S」「L」等の場合は、
        /// <see cref="ItemA2"/>、<see cref="ItemA3"/>の各プロパティの箇所に書き込んでください)を取得または設定します。
        /// </summary>
        /// <value>Aランク項目1。初期値は "Professional Edition (FREE)" です。</value>
        /// <remarks>
        /// [言語] プロフェッショナル・スタンダード・ライト項目1
        /// [Language] Professional／Standard／Light item 1
        /// </remarks>
        public string ItemA1
        {
            get
            {
                return this._itemA1;
            }
            set
            {
                // The value is stored as given. The field default is "Professional Edition
                // (FREE)".
                this._itemA1 = value;
            }
        }

        /// <summary>
        /// Aランク項目2 (プロフェッショナル・スタンダード・ライト対応。「A」でなく「P」「S」「L」等の場合は、
        /// <see cref="ItemA1"/>、<see cref="ItemA3"/>の各プロパティの箇所に書き込んでください)を取得または設定します。
        /// </summary>
        /// <value>Aランク項目2。初期値は "Standard Edition (FREE)" です。</value>
        /// <remarks>
        /// [言語] プロフェッショナル・スタンダード・ライト項目2
        /// [Language] Professional／Standard／Light item 2
        /// </remarks>
        public string ItemA2
        {
            get
            {
                return this._itemA2;
            }
            set
            {
                // The value is stored as given. The field default is "Standard Edition (FREE)".
                this._itemA2 = value;
            }
        }

        /// <summary>
        /// Aランク項目3 (プロフェッショナル・スタンダード・ライト対応。「A」でなく「P」「S」「L」等の場合は、
        /// <see cref="ItemA1"/>、<see cref="ItemA2"/>の各プロパティの箇所に書き込んでください)を取得または設定します。
        /// </summary>
        /// <value>Aランク項目3。初期値は "Light Edition (FREE)" です。</value>
        /// <remarks>
        /// [言語] プロフェッショナル・スタンダード・ライト項目3
        /// [Language] Professional／Standard／Light item 3
        /// </remarks>
        public string ItemA3
        {
            get
            {
                return this._itemA3;
            }
            set
            {
                // The value is stored as given. The field default is "Light Edition (FREE)".
                this._itemA3 = value;
            }
        }

        /// <summary>
        /// Aランク項目4を取得または設定します。
        /// </summary>
        /// <value>Aランク項目4。初期値は string.Empty です。</value>
        /// <remarks>
        /// [言語] Aランク項目4
        /// [Language] Professional item 4
        /// <see cref="ItemA1"/>参照
        /// </remarks>
        public string ItemA4
        {
            get
            {
                return this._itemA4;
            }
            set
            {
                // The default is "", unlike items 1 to 3, which start with text.
                this._itemA4 = value;
            }
        }

        /// <summary>
        /// Aランク項目5を取得または設定します。
        /// </summary>
        /// <value>Aランク項目5。初期値は string.Empty です。</value>
        /// <remarks>
        /// [言語] Aランク項目5
        /// [Language] Professional item 5
        /// <see cref="ItemA1"/>参照
        /// </remarks>
        public string ItemA5
        {
            get
            {
                return this._itemA5;
            }
            set
            {
                // The default is "", unlike items 1 to 3, which start with text.
                this._itemA5 = value;
            }
        }

        /// <summary>
        /// Bランク項目1を取得または設定します。
        /// </summary>
        /// <value>Bランク項目1。初期値は "Microsoft Visual C#" です。</value>
        /// <remarks>
        /// [言語] Bランク項目1
        /// [Language] B item 1
        /// </remarks>
        public string ItemB1
        {
            get
            {
                return this._itemB1;
            }
            set
            {
                // The value is stored as given. The field default is "Microsoft Visual C#".
                this._itemB1 = value;
            }
        }

        /// <summary>
        /// Bランク項目2を取得または設定します。
        /// </summary>
        /// <value>Bランク項目2。初期値は "Microsoft Visual Basic" です。</value>
        /// <remarks>
        /// [言語] Bランク項目2
        /// [Language] B item 2
        /// </remarks>
        public string ItemB2
        {
            get
            {
                return this._itemB2;
            }
            set
            {
                // The value is stored as given. The field default is "Microsoft Visual Basic".
                this._itemB2 = value;
            }
        }

        /// <summary>
        /// Bランク項目3を取得または設定します。
        /// </summary>
        /// <value>Bランク項目3。初期値は string.Empty です。</value>
        /// <remarks>
        /// [言語] Bランク項目3
        /// [Language] B item 3
        /// </remarks>
        public string ItemB3
        {
            get
            {
                return this._itemB3;
            }
            set
            {
                // The default is "". Items 3 to 5 start empty, while items 1 and 2 start with
                // text.
                this._itemB3 = value;
            }
        }

        /// <summary>
        /// Bランク項目4を取得または設定します。
        /// </summary>
        /// <value>Bランク項目4。初期値は string.Empty です。</value>
        /// <remarks>
        /// [言語] Bランク項目4
        /// [Language] B item 4
        /// </remarks>
        public string ItemB4
        {
            get
            {
                return this._itemB4;
            }
            set
            {
                // The default is "", the same as ItemB3.
                this._itemB4 = value;
            }
        }

        /// <summary>
        /// Bランク項目5を取得または設定します。
        /// </summary>
        /// <value>Bランク項目5。初期値は string.Empty です。</value>
        /// <remarks>
        /// [言語] Bランク項目5
        /// [Language] B item 5
        /// </remarks>
        public string ItemB5
        {
            get
            {
                return this._itemB5;
            }
            set
            {
                // The default is "", the same as ItemB3.
                this._itemB5 = value;
            }
        }

        /// <summary>
        /// 起動ファイル名1を取得または設定します。
        /// </summary>
        /// <value>起動ファイル名1。初期値は要素数5の文字列配列です。</value>
        /// <remarks>
        /// [言語] 起動ファイル名1
        /// [Language] File name 1
        /// </remarks>
        public string[] FileNameA1
        {
            get
            {
                // The stored array is returned without a copy. Element edits by the caller change
                // these settings.
                return this._fileNameA1;
            }
            set
            {
                // The array reference is stored as given. The length may differ from COUNT_B, and
                // null elements are kept as they are.
                this._fileNameA1 = value;
            }
        }

        /// <summary>
        /// 起動ファイル名2を取得または設定します。
        /// </summary>
        /// <value>起動ファイル名2。初期値は要素数5の文字列配列です。</value>
        /// <remarks>
        /// [言語] 起動ファイル名2
        /// [Language] File name 2
        /// </remarks>
        public string[] FileNameA2
        {
            get
            {
                return this._fileNameA2;
            }
            set
            {
                // The array is stored as passed in, without a length check or null clearing, the
                // same as FileNameA1.
                this._fileNameA2 = value;
            }
        }

        /// <summary>
        /// 起動ファイル名3を取得または設定します。
        /// </summary>
        /// <value>起動ファイル名3。初期値は要素数5の文字列配列です。</value>
        /// <remarks>
        /// [言語] 起動ファイル名3
        /// [Language] File name 3
        /// </remarks>
        public string[] FileNameA3
        {
            get
            {
                return this._fileNameA3;
            }
            set
            {
                // The array is stored as passed in, without a length check or null clearing, the
                // same as FileNameA1.
                this._fileNameA3 = value;
            }
        }

        /// <summary>
        /// 起動ファイル名4を取得または設定します。
        /// </summary>
        /// <value>起動ファイル名4。初期値は要素数5の文字列配列です。</value>
        /// <remarks>
        /// [言語] 起動ファイル名4
        /// [Language] File name 4
        /// </remarks>
        public string[] FileNameA4
        {
            get
            {
                return this._fileNameA4;
            }
            set
            {
                // The array is stored as passed in, without a length check or null clearing, the
                // same as FileNameA1.
                this._fileNameA4 = value;
            }
        }

        /// <summary>
        /// 起動ファイル名5を取得または設定します。
        /// </summary>
        /// <value>起動ファイル名5。初期値は要素数5の文字列配列です。</value>
        /// <remarks>
        /// [言語] 起動ファイル名5
        /// [Language] File name 5
        /// </remarks>
        public string[] FileNameA5
        {
            get
            {
                return this._fileNameA5;
            }
            set
            {
                // The array is stored as passed in, without a length check or null clearing, the
                // same as FileNameA1.
                this._fileNameA5 = value;
            }
        }

        /// <summary>
        /// 動作環境項目を取得または設定します。
        /// </summary>
        /// <value>動作環境項目。初期値は要素数10の文字列配列です。</value>
        /// <remarks>
        /// [言語] 動作環境項目
        /// [Language] Requirements
        /// </remarks>
        public string[] Requirements
        {
            get
            {
                // The live array is returned, so element writes by the caller change the stored
                // requirements.
                return this._requirements;
            }
            set
            {
                // The array is stored as passed in. Its length may differ from COUNT_REQUIREMENTS,
                // and null entries are kept.
                this._requirements = value;
            }
        }
    }
}
