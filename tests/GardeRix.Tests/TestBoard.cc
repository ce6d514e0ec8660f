<?xml version="1.0" encoding="utf-8"?>
<CAMCAD>
  <File name="Test Board" type="1" source="0">
    <Layer name="TOP" />
    <Layer name="BOTTOM" />
    <Insert name="U1" type="3" x="2.5" y="3" rotation="0" surface="0">
      <Attrib name="VALUE" value="74HC00" />
      <Pin name="1" x="2.3" y="3.2" net="N1" />
      <Pin name="2" x="2.3" y="2.8" net="GND" />
      <Pin name="3" x="2.7" y="2.8" net="VCC" />
    </Insert>
    <Insert name="R1" type="3" x="4" y="3" rotation="90" surface="0">
      <Attrib name="VALUE" value="10k" />
      <Pin name="1" x="4" y="3.2" net="N1" />
      <Pin name="2" x="4" y="2.8" net="VCC" />
    </Insert>
    <Insert name="C1" type="3" x="3" y="1.5" rotation="0" surface="1">
      <Attrib name="VALUE" value="100n" />
      <Pin name="1" x="2.9" y="1.5" net="VCC" />
      <Pin name="2" x="3.1" y="1.5" net="GND" />
    </Insert>
    <Insert name="" type="1" x="3.5" y="2" surface="0" />
    <Insert name="TP1" type="9" x="1.5" y="2.5" surface="1" />
    <Insert name="FID1" type="7" x="1" y="1" surface="0" />
    <Insert name="FID2" type="7" x="5" y="4" surface="0" />
    <Insert name="FID3" type="7" x="1" y="4" surface="1" />
    <Insert name="FID4" type="7" x="5" y="1" surface="1" />
    <Insert name="H1" type="8" x="0.5" y="0.5" surface="0" />
  </File>
</CAMCAD>
