/*
 * Sends order requests to a B2B optics server over HTTP. Each request method serializes its input
 * to XML and posts it to the server URI with a query string that picks the operation and message
 * versions. It then deserializes the reply into the matching response type. PostData does the
 * transfer; on any failure it logs the error, stores the message in _ErrorCode and returns null.
 * Most request methods then replace a missing reply with an error object carrying code -2, while
 * LoadOptic returns null instead. ConsumeError hands the last message to the caller and clears it.
 */
using System;
using System.IO;
using System.Net;
using System.Text;
using DRAVOVIA.Logon.Data;

#region OpticClient

/// <summary>
/// 注文情報問合せ／注文精算／注文キャンセル／注文ステータスチェック処理に必要なメソッドです。
/// </summary>
internal sealed class OpticClient {
    /// <summary>処理エラー内容文字列</summary>
    private String _ErrorCode = String.Empty;
    /// <summary>プロキシURI文字列</summary>
    private String _ProxyUri = String.Empty;
    /// <summary>プロキシユーザ文字列</summary>
    private String _ProxyUser = String.Empty;
    /// <summary>プロキシパスワード文字列</summary>
    private String _ProxyPassword = String.Empty;
    /// <summary>ユーザ文字列</summary>
    private String _User = String.Empty;
    /// <summary>パスワード文字列</summary>
    private String _Password = String.Empty;
    /// <summary>B2BオプティクスサーバURI</summary>
    private String _OpticsUri = String.Empty;
    /// <summary>エラー表示フラグ</summary>
    private bool _Error;
    /// <summary>エラーリターンフラグ</summary>
    private bool _ErrorReturn;

    /// <summary>
    /// コンストラクタ
    /// </summary>
    /// <param name="OpticMGUri">B2BオプティクスサーバURI文字列</param>
    /// <param name="User">ユーザ文字列</param>
    /// <param name="Password">パスワード文字列</param>
    /// <param name="ProxyUri">プロキシURI文字列</param>
    /// <param name="ProxyUser">プロキシユーザ文字列</param>
    /// <param name="ProxyPassword">プロキシパスワード文字列</param>
    /// <param name="Error">エラー表示フラグ</param>
    /// <param name="ErrorReturn">エラーリターンフラグ</param>
    public OpticClient(
        String OpticMGUri, String User, String Password,
        String ProxyUri, String ProxyUser,
        String ProxyPassword, bool Error, bool ErrorReturn) {
        _Error = Error;
        _ErrorReturn = ErrorReturn;

        // B2B用件送信モジュール処理の開始ログを記録します。
        Log.TraceEntry(ResourceStrings.WebServiceLogonWebServiceCtor());

        // B2Bオプティクスサーバネームアドレスを取得します。
        _OpticsUri = OpticMGUri;
        // The user and password are sent to the server as a NetworkCredential. PostData calls Trim
        // on the proxy URI and proxy user, so these values must not be null.
        _User = User;
        _Password = Password;
        _ProxyUri = ProxyUri;
        _ProxyUser = ProxyUser;
        _ProxyPassword = ProxyPassword;
    }

    /// <summary>
    /// 処理エラー内容を取得し、クリアします。
    /// </summary>
    /// <returns>処理エラー内容文字列</returns>
    public string ConsumeError() {
        // The error is read and then cleared, so a second call returns an empty string until
        // another failure sets it again. A successful request does not clear it.
        string error = _ErrorCode;
        _ErrorCode = String.Empty;
        return error;
    }

    #region B2B 単体送信メソッド郡
    #region 問合せ

    /// <summary>
    /// 問合せ処理
    /// </summary>
    /// <param name="inputData">入力情報インスタンス</param>
    /// <returns>B2Bオプティクス処理情報インスタンス</returns>
    public b2bOpticInfo RequestOrderInfo(b2bOptic inputData) {
        Log.TraceEntry(ResourceStrings.WebServiceLogonWebServiceOrder());

        b2bOpticInfo order = null;
        string errorMessage = String.Empty;
        // The query string selects the order operation and fixes the input and output versions.
        // PostData adds nothing to it, so the server sees the base URI followed by exactly this
        // text.
        string parameter = "?order"
                            + "&versionIn=1.5.1"
                            + "&versionOut=1.5.1"
                            + "&infoOut=0.3";

        try {
            // XMLSerializeされたB2B情報を指定のURLにセットし、結果受信XMLをB2Bオブジェクトにデシリアライズして返却する
            order = XmlSerializationHelper.FromXml<b2bOpticInfo>(this.PostData(_OpticsUri + parameter, XmlSerializationHelper.ToXml<b2bOptic>(inputData)));
            // When no object comes back, whatever PostData left in _ErrorCode becomes the error
            // text.
            if (order == null) {
                errorMessage = _ErrorCode;
            }
        } catch (Exception ex) {
            order = null;
            // An exception during serialization or the call is prefixed with this operation's
            // resource text and also stored for ConsumeError.
            errorMessage = ResourceStrings.WebServiceLogonWebServiceOrder() + "-" + ex.Message;
            this._ErrorCode = errorMessage;
        } finally {
            if (order == null) {
                // This runs on both the success and failure paths, so a caller gets an error
                // object instead of null. The object has an empty order id, code -2 and the
                // collected message.
                order = OpticHelper.CreateErrorOpticInfo(string.Empty, -2, errorMessage);
            }
        }
        return order;
    }

    #endregion

    #region 仮注文依頼

    /// <summary>
    /// 仮注文依頼処理
    /// </summary>
    /// <param name="inputData">入力情報インスタンス</param>
    /// <returns>B2Bオプティクス処理情報インスタンス</returns>
    public b2bOpticInfo RequestIncompleteInfo(b2bOptic inputData) {
        Log.TraceEntry(ResourceStrings.WebServiceLogonWebServiceIncomplete());

        b2bOpticInfo order = null;
        string errorMessage = String.Empty;
        // This follows the same flow as RequestOrderInfo; only the operation in the query string
        // and the resource text used for logging and errors differ.
        string parameter = "?incomplete"
                            + "&versionIn=1.5.1"
                            + "&versionOut=1.5.1"
                            + "&infoOut=0.3";

        try {
            // XMLSerializeされたB2B情報を指定のURLにセットし、結果受信XMLをB2Bオブジェクトにデシリアライズして返却する
            order = XmlSerializationHelper.FromXml<b2bOpticInfo>(this.PostData(_OpticsUri + parameter, XmlSerializationHelper.ToXml<b2bOptic>(inputData)));
            if (order == null) {
                errorMessage = _ErrorCode;
            }
        } catch (Exception ex) {
            order = null;
            errorMessage = ResourceStrings.WebServiceLogonWebServiceIncomplete() + "-" + ex.Message;
            this._ErrorCode = errorMessage;
        } finally {
            if (order == null) {
                order = OpticHelper.CreateErrorOpticInfo(string.Empty, -2, errorMessage);
            }
        }
        return order;
    }
    #endregion
    #region 注文精算

    /// <summary>
    /// 注文精算処理
    /// </summary>
    /// <param name="inputData">入力情報インスタンス</param>
    /// <returns>B2Bオプティクス処理情報インスタンス</returns>
    public b2bOptic LoadOptic(b2bOpticRequest inputData) {
        Log.TraceEntry(ResourceStrings.WebServiceLogonWebServiceLoad());

        b2bOptic orderRes = null;
        // Load sends only an output version and no infoOut. A failure here returns null rather
        // than an error object, so callers should use ConsumeError to find the reason.
        string parameter = "?load&versionOut=1.5.1";

        string errorMessage = String.Empty;

        try {
            // XMLSerializeされたB2B情報を指定のURLにセットし、結果受信XMLをB2Bオブジェクトにデシリアライズして返却する
            orderRes = XmlSerializationHelper.FromXml<b2bOptic>(this.PostData(_OpticsUri + parameter,
                XmlSerializationHelper.ToXml<b2bOpticRequest>(inputData)));
        } catch (Exception ex) {
            // エラーとなったときはnullを返す
            orderRes = null;
            errorMessage = ResourceStrings.WebServiceLogonWebServiceLoad() + "-" + ex.Message;
            this._ErrorCode = errorMessage;
        }
        return orderRes;
    }

    /// <summary>
    /// 注文精算処理
    /// </summary>
    /// <param name="inputData">入力情報インスタンス</param>
    /// <returns>B2Bオプティクス精算処理情報インスタンス</returns>
    public b2bOpticWrapper LoadOpticWrapper(b2bOpticRequest inputData) {
        Log.TraceEntry(ResourceStrings.WebServiceLogonWebServiceLoadWrapper());

        b2bOpticWrapper orderRes = null;
        string errorMessage = String.Empty;
        // The wrapper flag in this query string goes together with deserializing the reply as
        // b2bOpticWrapper below.
        string parameter = "?load"
                            + "&versionOut=1.5.1"
                            + "&B2BOpticWrapper=true"       //絶対指定
                            + "&infoOut=0.3";

        try {
            // XMLSerializeされたB2B情報を指定のURLにセットし、結果受信XMLをB2Bオブジェクトにデシリアライズして返却する
            orderRes = XmlSerializationHelper.FromXml<b2bOpticWrapper>(this.PostData(_OpticsUri + parameter,
                XmlSerializationHelper.ToXml<b2bOpticRequest>(inputData)));
            if (orderRes == null) {
                errorMessage = _ErrorCode;
            }
        } catch (Exception ex) {
            //ｴﾗｰの場合は正常ﾚｽﾎﾟﾝｽにﾗｯﾌﾟされない為、取り出しもそのままのものになる
            orderRes = null;
            errorMessage = ResourceStrings.WebServiceLogonWebServiceLoadWrapper() + "-" + ex.Message;
            this._ErrorCode = errorMessage;
        } finally {
            // A wrapper whose b2bOpticInfo is null counts as a failure too, and is replaced by a
            // new wrapper holding an error info.
            if (orderRes == null || orderRes.b2bOpticInfo == null) {
                orderRes = new b2bOpticWrapper();
                // The order id is taken from the first request item, so inputData.items.Items must
                // hold at least one element of type b2bOpticRequestItemsItem. Otherwise the index
                // or the cast throws from inside finally.
                orderRes.b2bOpticInfo = OpticHelper.CreateErrorOpticInfo(((b2bOpticRequestItemsItem)inputData.items.Items[0]).confirmedOrderId, -2, errorMessage);
            }
        }
        return orderRes;
    }
    #endregion
    #region 注文キャンセル

    /// <summary>
    /// 注文キャンセル処理
    /// </summary>
    /// <param name="inputData">入力情報インスタンス</param>
    /// <returns>B2Bオプティクス処理情報インスタンス</returns>
    public b2bOpticInfo DeleteOptic(b2bOpticRequest inputData) {
        Log.TraceEntry(ResourceStrings.WebServiceLogonWebServiceDelete());

        b2bOpticInfo orderRes = null;
        string errorMessage = String.Empty;
        // Delete sends no version parameters, only infoOut.
        string parameter = "?delete"
                            + "&infoOut=0.3";

        try {
            // XMLSerializeされたB2B情報を指定のURLにセットし、結果受信XMLをB2Bオブジェクトにデシリアライズして返却する
            orderRes = XmlSerializationHelper.FromXml<b2bOpticInfo>(this.PostData(_OpticsUri + parameter,
                XmlSerializationHelper.ToXml<b2bOpticRequest>(inputData)));
            if (orderRes == null) {
                errorMessage = _ErrorCode;
            }
        } catch (Exception ex) {
            orderRes = null;
            errorMessage = ResourceStrings.WebServiceLogonWebServiceDelete() + "-" + ex.Message;
            this._ErrorCode = errorMessage;
        } finally {
            if (orderRes == null) {
                // As in LoadOpticWrapper, the error info takes its order id from the first request
                // item and needs the same input shape.
                orderRes = OpticHelper.CreateErrorOpticInfo(((b2bOpticRequestItemsItem)inputData.items.Items[0]).confirmedOrderId, -2, errorMessage);
            }
        }
        return orderRes;
    }
    #endregion
    #region 注文ステータスチェック

    /// <summary>
    /// 注文ステータスチェック処理
    /// </summary>
    /// <param name="inputData">入力情報インスタンス</param>
    /// <returns>B2Bオプティクス処理情報インスタンス</returns>
    public b2bOpticInfo GetOpticStatus(b2bOpticRequest inputData) {
        Log.TraceEntry(ResourceStrings.WebServiceLogonWebServiceStatus());

        b2bOpticInfo orderRes = null;
        string errorMessage = String.Empty;
        string parameter = "?status&infoOut=0.3";

        try {
            // XMLSerializeされたB2B情報を指定のURLにセットし、結果受信XMLをB2Bオブジェクトにデシリアライズして返却する
            orderRes = XmlSerializationHelper.FromXml<b2bOpticInfo>(this.PostData(_OpticsUri + parameter,
                XmlSerializationHelper.ToXml<b2bOpticRequest>(inputData)));
            if (orderRes == null) {
                errorMessage = _ErrorCode;
            }
        } catch (Exception ex) {
            errorMessage = ex.Message;
            orderRes = null;
            errorMessage = ResourceStrings.WebServiceLogonWebServiceStatus() + "-" + ex.Message;
            this._ErrorCode = errorMessage;
        } finally {
            if (orderRes == null) {
                orderRes = OpticHelper.CreateErrorOpticInfo(((b2bOpticRequestItemsItem)inputData.items.Items[0]).confirmedOrderId, -2, errorMessage);
            }
        }
        return orderRes;
    }
    #endregion
    #endregion

    /// <summary>
    /// B2BオプティクスサーバURIへ文字列をPOSTし、結果を返却する。
    /// </summary>
    /// <param name="postData">Post文字列</param>
    /// <returns>結果を返却</returns>
    public string SendRequest(string postData) {
        // This posts to the bare server URI with no operation query string. It returns the raw
        // reply text, or null on failure with the reason left in _ErrorCode.
        return PostData(this._OpticsUri, postData);
    }

    /// <summary>
    ///     XMLをPOSTし、結果XMLを返却する。
    /// </summary>
    /// <param name="strURI">B2BオプティクスURI</param>
    /// <param name="postData">Post文字列</param>
    /// <returns>結果を返却</returns>
    private String PostData(String strURI, String postData) {
        string resultString = null;
        System.IO.Stream reqStream = null;

        // TraceEntry registers this method's log key. LogError in the catch below looks up that
        // key for the calling method, so the trace must run first.
        Log.TraceEntry(ResourceStrings.WebServiceLogonWebServiceSend());

        try {
            // プロキシの設定
            WebProxy proxy = new WebProxy();
            // デフォルトプロキシ設定
            // NTLM認証
            WebRequest.DefaultWebProxy.Credentials = CredentialCache.DefaultCredentials;

            HttpWebRequest request =
                (HttpWebRequest)WebRequest.Create(strURI);
            // B2B接続認証設定
            request.Credentials = new NetworkCredential(_User, _Password);
            request.ContentType = "text/xml;charset=UTF-8";
            // Requests use HTTP/1.0 with keep-alive off, so each call opens and closes its own
            // connection.
            request.ProtocolVersion = HttpVersion.Version10;
            request.Method = "POST";
            request.KeepAlive = false;
            // This default proxy is later replaced by the WebProxy built below, which is the one
            // the request actually uses.
            request.Proxy = WebRequest.DefaultWebProxy;

            // An explicit proxy URI takes precedence; a blank or whitespace-only value falls back
            // to the system proxy.
            if (!String.IsNullOrEmpty(_ProxyUri.Trim())) {
                proxy.Address = new Uri(_ProxyUri);
            } else {
                // With no proxy configured, the system proxy for the target is used; GetProxy
                // returns the target URI itself when it is bypassed, and then none is set.
                string systemProxy = WebRequest.DefaultWebProxy.GetProxy(new Uri(strURI)).AbsoluteUri;
                if (systemProxy != new Uri(strURI).AbsoluteUri) {
                    proxy.Address = new Uri(systemProxy);
                }
            }
            // Named proxy credentials are used when a proxy user is given; otherwise the process's
            // default credentials are sent to the proxy.
            if (!String.IsNullOrEmpty(_ProxyUser.Trim())) {
                proxy.Credentials = new NetworkCredential(_ProxyUser, _ProxyPassword);
            } else {
                proxy.Credentials = CredentialCache.DefaultCredentials;
                proxy.UseDefaultCredentials = true;
            }

            request.Proxy = proxy;

            // The body is encoded as UTF-8 to match the charset in ContentType. ContentLength is
            // the byte count, not the character count: "é" is one character but two bytes.
            byte[] bytes = Encoding.UTF8.GetBytes(postData);
            request.ContentLength = bytes.Length;
            reqStream = request.GetRequestStream();
            reqStream.Write(bytes, 0, bytes.Length);
            reqStream.Flush();

            // HttpWebRequestクラスのGetResponseメソッドを実行（HTTPレスポンスを受け取る）
            using (StreamReader reader = new StreamReader(
                ((HttpWebResponse)request.GetResponse()).GetResponseStream(), Encoding.UTF8)) {
                // Disposing the reader also closes the response stream.
                resultString = reader.ReadToEnd();
            }
        }
        catch (Exception e) {
            // Any failure, including an error HTTP status that GetResponse raises as a
            // WebException, yields null. The message goes to _ErrorCode, where the calling request
            // method picks it up.
            resultString = null;
            Log.LogError(e);
            this._ErrorCode = e.Message;
        } finally {
            // The request stream is closed whether or not the write and the response succeeded.
            if (reqStream != null) {
                reqStream.Close();
            }
        }
        return resultString;
    }
}
#endregion
