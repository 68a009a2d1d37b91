<?xml version="1.0" standalone="yes"?>
<NewDataSet>
  <xs:schema id="NewDataSet" xmlns="" xmlns:xs="http://www.w3.org/2001/XMLSchema" xmlns:msdata="urn:schemas-microsoft-com:xml-msdata">
    <xs:element name="NewDataSet" msdata:IsDataSet="true">
      <xs:complexType>
        <xs:choice minOccurs="0" maxOccurs="unbounded">
          <xs:element name="UNITARI">
            <xs:complexType>
              <xs:sequence>
                <xs:element name="codice" type="xs:string" minOccurs="0" />
                <xs:element name="gruppo" type="xs:string" minOccurs="0" />
                <xs:element name="numele" type="xs:string" minOccurs="0" />
                <xs:element name="descris1" type="xs:string" minOccurs="0" />
                <xs:element name="descric1" type="xs:string" minOccurs="0" />
                <xs:element name="descriu1" type="xs:string" minOccurs="0" />
                <xs:element name="misura" type="xs:string" minOccurs="0" />
                <xs:element name="prezzo1" type="xs:string" minOccurs="0" />
                <xs:element name="posi" type="xs:int" minOccurs="0" />
                <xs:element name="decimali" type="xs:int" minOccurs="0" />
                <xs:element name="_x0034_94perce" type="xs:double" minOccurs="0" />
                <xs:element name="perceop" type="xs:double" minOccurs="0" />
              </xs:sequence>
            </xs:complexType>
          </xs:element>
        </xs:choice>
      </xs:complexType>
    </xs:element>
  </xs:schema>
</NewDataSet>
