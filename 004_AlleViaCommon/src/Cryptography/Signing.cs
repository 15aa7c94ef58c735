using System;
using System.Xml;

using System.Security.Cryptography.Xml;
using System.Security.Cryptography;

using System.Xml.Linq;
using AlleVia.Common.Extensions;

namespace AlleVia.Common.Cryptography
{
    public static class Signing
    {
        public const string DEFAULT_RSA_KEY =
             @"<RSAKeyValue><Modulus>RSA_MODULUS_PLACEHOLDER</Modulus><Exponent>RSA_EXPONENT_PLACEHOLDER</Exponent>" +
             @"<P>RSA_P_PLACEHOLDER</P><Q>RSA_Q_PLACEHOLDER</Q><DP>RSA_DP_PLACEHOLDER</DP><DQ>RSA_DQ_PLACEHOLDER</DQ>" +
             @"<InverseQ>RSA_INVERSEQ_PLACEHOLDER</InverseQ><D>RSA_D_PLACEHOLDER</D></RSAKeyValue>";
        #region Signature 

        /// <summary> 
        /// Erzeugt die digitale Signatur für das übergebene XML-Element. 
        /// Über den Schlüsselcontainer kann beschränkt werden, wer zum Signieren berechtigt ist. 
        /// </summary> 
        /// <param name="elementToSign">zu signierendes XmlElement</param> 
        /// <param name="keyContainerName">zu verwendender Schlüsselcontainer</param> 
        /// <param name="objectId">Gibt eine ID für das Element an, 
        /// für das die Signatur erzeugt wird</param> 
        /// <returns>Signatur-Knoten</returns> 
        public static XElement SignXml(XElement elementToSign, string keyContainerName, string objectId)
        {
            CspParameters parameters = new CspParameters();
            parameters.KeyContainerName = keyContainerName;
            return SignXml(elementToSign, parameters, objectId);
        }

        /// <summary> 
        /// Erzeugt die digitale Signatur für das übergebene XML-Element. 
        /// Über den Schlüsselcontainer kann beschränkt werden, wer zum Signieren berechtigt ist. 
        /// </summary> 
        /// <param name="elementToSign">zu signierendes XmlElement</param> 
        /// <param name="parameters">zu verwendende Schlüsselcontainer-Parameter</param> 
        /// <param name="objectId">Gibt eine ID für das Element an, 
        /// für das die Signatur erzeugt wird</param> 
        /// <returns>Signatur-Knoten</returns> 
        public static XmlElement SignXml(XmlElement elementToSign, CspParameters parameters, string objectId)
        {
            RSACryptoServiceProvider rsaKey = new RSACryptoServiceProvider(parameters);
            rsaKey.FromXmlString(DEFAULT_RSA_KEY);
            SignedXml signedXml = new SignedXml();
            signedXml.SigningKey = rsaKey;

            // Das zu signierende Objekt zur Signatur hinzufügen 
            DataObject dataObject = new DataObject();
            dataObject.Data = elementToSign.SelectNodes("/child::*");

            dataObject.Id = objectId;
            signedXml.AddObject(dataObject);



            // Festlegen, wie die Signatur erstellt wird 
            Reference reference = new Reference();
            reference.Uri = "#" + objectId;
            signedXml.AddReference(reference);



            // Die digitale Signatur erzeugen 
            signedXml.ComputeSignature();

            // Die Signatur holen 
            return signedXml.GetXml();
        }

        public static XElement SignXml(XElement elementToSign, CspParameters parameters, string objectId)
        {
            return SignXml(elementToSign.ToXmlElement(), parameters, objectId).ToXElement();
        }


        /// <summary> 
        /// Überprüft die Signatur des XML-Elements 
        /// </summary> 
        /// <param name="element">zu überprüfendes XmlElement</param> 
        /// <param name="keyContainerName">zu verwendender Schlüsselcontainer</param> 
        /// <returns>Ergebnis der Signatur-Überprüfung</returns> 
        public static bool VerifyXml(XElement element, string keyContainerName)
        {
            CspParameters parameters = new CspParameters();
            parameters.KeyContainerName = keyContainerName;
            return VerifyXml(element, parameters);
        }

        /// <summary> 
        /// Überprüft die Signatur des XML-Elements 
        /// </summary> 
        /// <param name="element">zu überprüfendes XmlElement</param> 
        /// <param name="parameters">zu verwendende Schlüsselcontainer-Parameter</param> 
        /// <returns>Ergebnis der Signatur-Überprüfung</returns> 
        public static bool VerifyXml(XmlElement element, CspParameters parameters)
        {
            RSACryptoServiceProvider rsaKey = new RSACryptoServiceProvider(parameters);
            rsaKey.FromXmlString(DEFAULT_RSA_KEY);

            // Verbindung vom XmlElement zum SignedXml-Objekt herstellen 
            SignedXml signedXml = new SignedXml(element);

            // Den Signatur-Knoten finden 
            XmlNodeList nodeList = element.GetElementsByTagName("Signature");

            if (nodeList.Count > 0)
            {
                signedXml.LoadXml(nodeList[0] as XmlElement);

                // Ergebnis der Signaturprüfung zurückgeben 
                return signedXml.CheckSignature(rsaKey);
            }
            else
                return false;
        }

        public static bool VerifyXml(XElement element, CspParameters parameters)
        {
            return VerifyXml(element.ToXmlElement(), parameters);
        }

        public static bool VerifyXml(string path, string keyContainerName)
        {
            CspParameters parameters = new CspParameters();
            parameters.KeyContainerName = keyContainerName;

            XmlDocument xmlDoc = new XmlDocument();
            xmlDoc.XmlResolver = null;
            xmlDoc.Load(path);

            return VerifyXml(xmlDoc.DocumentElement, parameters);
        }
        #endregion

        #region RSA
        public static byte[] RSAEncrypt(byte[] source, string xmlKey)
        {
            if (source == null)
                throw new ArgumentNullException("source");

            var csp = new RSACryptoServiceProvider();
            csp.FromXmlString(xmlKey);

            // encrypt data
            // Beachte: RSA bekommt in *einem* Pass nur genau _eine_ Keylänge rein 
            // und wirft alles _nach_ diesem Keylength weg!
            byte[] encrypted = csp.Encrypt(source, false);

            return encrypted;
        }

        public static byte[] RSADecrypt(byte[] source, string xmlKey)
        {
            if (source == null)
                throw new ArgumentNullException("source");

            var csp = new RSACryptoServiceProvider();
            csp.FromXmlString(xmlKey);

            // decrypt data
            // Beachte: RSA bekommt in *einem* Pass nur genau _eine_ Keylänge rein 
            // und liefert auch nur _eine_ Keylänge raus! D.h. bei größeren Datensätzen 
            // muß man einfach die Aufgabe vorher splitten.
            byte[] decrypted = csp.Decrypt(source, false);

            return decrypted;
        }
        #endregion RSA
    }
}
